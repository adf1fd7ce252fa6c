create table options (
  name varchar(100) not null primary key,
  val varchar(8000)
);

create table program (
  id integer not null primary key,
  name varchar(100),
  path varchar(500)
);

create generator program_gen;

create table activity (
  id integer not null primary key,
  snapdate timestamp not null,
  filename varchar(1000),
  filesize integer,
  program varchar(100),
  programpath varchar(500),
  programcaption varchar(1000),
  url varchar(1000),
  domain varchar(100),
  duration integer,
  crc32 integer,
  pwdid integer,
  category1 varchar(100),
  category2 varchar(100),
  protect integer default 0 not null,
  archived integer default 0 not null,
  progid integer,
  webprogid integer
);

create generator activity_gen;

create index ix_activity_snapdate on activity (snapdate);

create index ix_activity_progid on activity (progid);

create table flag (
  id integer not null primary key,
  flagdate timestamp not null,
  flagtype varchar(20),
  text1 varchar(500),
  text2 varchar(500),
  text3 varchar(500),
  text4 varchar(500),
  text5 varchar(500),
  text6 varchar(500),
  comment varchar(4000),
  color integer
);

create generator flag_gen;

create index ix_flag_flagdate on flag (flagdate);

create table filters (
  name varchar(100) not null primary key,
  inclusive integer not null,
  conditions varchar(8000) not null
);

-- "My filter" is the default active filter; "No filter" is the read-only one that excludes nothing.
insert into filters (name, inclusive, conditions) values ('My filter', 0, '');

insert into filters (name, inclusive, conditions) values ('No filter', 0, '');

-- A null progid makes a window-title keyword rule.
create table classification (
  id integer not null primary key,
  progid integer,
  keywords varchar(1000)
);

create generator classification_gen;

-- A null grade is a day without a grade.
create table scorecardvalues (
  gradedate date not null primary key,
  grade decimal(18,6)
);

-- Filled by SPPREPAREDATA: minutes with at least one snapshot, per day.
create table time_spent (
  snapdate date not null primary key,
  minutesspent integer
);

-- wordtype: 1 excluded word, 2 excluded phrase, 3 group together.
create table cloudwords (
  word varchar(200) not null primary key,
  wordtype integer not null
);

create table pwd (
  pwdid integer not null primary key,
  hash varchar(200)
);

create generator pwd_gen;

create view vwprogram_classification (progid, programname, programpath, totalduration, classificationid, lastused) as
  select p.id, p.name, p.path, sum(coalesce(a.duration, 0)),
         (select max(c.id) from classification c where c.progid = p.id), max(a.snapdate)
    from program p
    join activity a on a.progid = p.id
   group by p.id, p.name, p.path;

SET TERM ^ ;

-- The version kept in options is read and written right after this script, before Procs.sql runs.
create procedure spsetoption (name varchar(100), val varchar(8000))
as
begin
  update or insert into options (name, val) values (:name, :val) matching (name);
end^

create procedure SPGETOPTION (name varchar(100))
returns (val varchar(8000))
as
begin
  select val from options where name = :name into :val;
end^

SET TERM ; ^
