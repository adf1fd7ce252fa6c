SET TERM ^ ;

-- Program and web site (domain) get a row in program on first use; pin sets protect.
create procedure spaddactivity (
  snapdate timestamp, filename varchar(1000), filesize integer, program varchar(100),
  programpath varchar(500), programcaption varchar(1000), url varchar(1000), domain varchar(100),
  duration integer, crc32 integer, pwdid integer, category1 varchar(100), category2 varchar(100),
  pin integer)
returns (id_out integer)
as
declare variable progid integer;
declare variable webprogid integer;
begin
  select first 1 id from program where name = :program and path = :programpath into :progid;
  if (progid is null) then
  begin
    progid = gen_id(program_gen, 1);
    insert into program (id, name, path) values (:progid, :program, :programpath);
  end
  if (domain is not null) then
  begin
    select first 1 id from program where name = :domain and path = :domain into :webprogid;
    if (webprogid is null) then
    begin
      webprogid = gen_id(program_gen, 1);
      insert into program (id, name, path) values (:webprogid, :domain, :domain);
    end
  end
  id_out = gen_id(activity_gen, 1);
  insert into activity (id, snapdate, filename, filesize, program, programpath, programcaption, url,
    domain, duration, crc32, pwdid, category1, category2, protect, archived, progid, webprogid)
  values (:id_out, :snapdate, :filename, :filesize, :program, :programpath, :programcaption, :url,
    :domain, :duration, :crc32, :pwdid, :category1, :category2, :pin, 0, :progid, :webprogid);
end^

-- An id of 0 adds a new flag.
create procedure spsetflag (
  id integer, flagdate timestamp, flagtype varchar(20), text1 varchar(500), text2 varchar(500),
  text3 varchar(500), text4 varchar(500), text5 varchar(500), text6 varchar(500),
  comment varchar(4000), color integer)
returns (id_out integer)
as
begin
  if (id > 0) then
  begin
    id_out = id;
    update flag set flagdate = :flagdate, flagtype = :flagtype, text1 = :text1, text2 = :text2,
      text3 = :text3, text4 = :text4, text5 = :text5, text6 = :text6, comment = :comment,
      color = :color
    where id = :id;
  end
  else
  begin
    id_out = gen_id(flag_gen, 1);
    insert into flag (id, flagdate, flagtype, text1, text2, text3, text4, text5, text6, comment, color)
    values (:id_out, :flagdate, :flagtype, :text1, :text2, :text3, :text4, :text5, :text6, :comment, :color);
  end
end^

create procedure spdeleteflag (flagid integer)
as
begin
  delete from flag where id = :flagid;
end^

-- A null or unknown oldname adds the filter; otherwise it is updated and may be renamed.
create procedure spsetfilter (oldname varchar(100), name varchar(100), inclusive integer, conditions varchar(8000))
as
begin
  update filters set name = :name, inclusive = :inclusive, conditions = :conditions where name = :oldname;
  if (row_count = 0) then
    insert into filters (name, inclusive, conditions) values (:name, :inclusive, :conditions);
end^

create procedure spdeletefilter (name varchar(100))
as
begin
  delete from filters where name = :name;
end^

-- Screenshots still in place: archived ones have left the snapshot folder.
create procedure spcalcspace
returns (spaceused bigint, filecount integer)
as
begin
  select sum(filesize), count(*) from activity where filesize is not null and archived = 0
    into :spaceused, :filecount;
end^

create procedure maintenance_selectivity
as
declare variable indexname varchar(63);
begin
  for select trim(rdb$index_name) from rdb$indices where coalesce(rdb$system_flag, 0) = 0
    into :indexname do
    execute statement 'set statistics index ' || indexname;
end^

create procedure SPPREPAREDATA
as
begin
  delete from time_spent;
  insert into time_spent (snapdate, minutesspent)
    select d, count(distinct m)
      from (select cast(snapdate as date) d, extract(hour from snapdate) * 60 + extract(minute from snapdate) m
              from activity)
     group by d;
end^

create procedure spsavegrade (gradedate date, grade decimal(18,6))
as
begin
  update or insert into scorecardvalues (gradedate, grade) values (:gradedate, :grade) matching (gradedate);
end^

create procedure spsavepwdhash (hash varchar(200))
returns (id_out integer)
as
begin
  id_out = gen_id(pwd_gen, 1);
  insert into pwd (pwdid, hash) values (:id_out, :hash);
end^

SET TERM ; ^
