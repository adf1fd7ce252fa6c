' Provides lookup sources that turn a numbered text field into a TextFieldInfo holding a caption,
' a type and a query, and that run that query to return a DataSet. LookupFileReader loads an XML
' file into a DataSet. It reads the connection string and the date format from the first row of
' its "options" table, and per-field settings from its "textfield" table, matched on "num".
' LookupOleDB wraps a reader, while LookupDB takes its settings through its constructor and gets
' field info from LookupHelper. Both build their SQL with LookupHelper.FormatQuery and fill the
' result over OleDb. LookupFireBird generates a distinct-values query over the flag table, and
' LookupNull returns a table with no rows. Except in LookupNull, each Lookup that takes a number
' resolves field info through its own class's GetTextFieldInfo and then calls the TextFieldInfo
' overload.
Option Compare Text

Imports System.Xml

Namespace TimeSnapper
    ''' <summary>
    ''' Simple class for pulling values out of the XML file this plugin provides for connecting to a DB and specifying flag lookups.
    ''' </summary>
    Friend Class LookupFileReader
        ''' <summary>
        ''' Holds the whole XML file as loaded. GetValue needs an "options" table with at least one
        ''' row, and GetTextFieldInfo needs a "textfield" table; if either is absent, the lookup on
        ''' it throws.
        ''' </summary>
        Private m_ds As DataSet
#Region " Constructors "
        Public Sub New(ByVal filename As String)
            m_ds = New DataSet
            ' ReadXml builds tables and columns from the XML elements, so the table and column
            ' names used below come from the file's element names.
            m_ds.ReadXml(filename)
        End Sub
#End Region

        Public Function GetConnectionString() As String
            Return GetValue("connectionString")
        End Function

        Public Function GetDateFormat() As String
            Return GetValue("dateFormat")
        End Function

        Private Function GetValue(ByVal columnName As String) As String
            ' Only the first options row is read, and a column that is missing or DBNull yields ""
            ' instead of an exception.
            If (m_ds.Tables("options").Columns.Contains(columnName) AndAlso Not m_ds.Tables("options").Rows(0).Item(columnName) Is DBNull.Value) Then
                Return m_ds.Tables("options").Rows(0).Item(columnName).ToString
            Else
                Return ""
            End If
        End Function

        Public Function GetTextFieldInfo(ByVal num As Int32) As TextFieldInfo
            Dim info As New TextFieldInfo
            info.Number = num
            ' Matching is done on text because GetDataRow converts each "num" value to a string,
            ' so num 3 matches a "num" of "3".
            Dim row As DataRow = GetDataRow("num", num.ToString(), "textfield")
            ' With no matching row the defaults apply: for example, num 3 gives Caption "Text 3"
            ' and Type "string", and Enabled and Query keep TextFieldInfo's own defaults.
            If row Is Nothing Then
                'record doesn't exist (so return default values)
                info.Type = "string"
                info.Caption = "Text " & info.Number
            Else
                info.Caption = CStrNull(row.Item("caption"), "Text " & info.Number)
                ' The "enabled" text goes through CBool, so it must read as a Boolean such as
                ' "True" or "False"; text like "yes" throws InvalidCastException. Type is not set
                ' on this path and stays at TextFieldInfo's default.
                info.Enabled = CBool(CStrNull(row.Item("enabled"), "True"))
                ' The columns textField1 to textField6 are optional. For each one that exists and
                ' is not null, a redirect is registered under its index; for example, textField2 =
                ' "x" calls AddRedirectField(2, "x").
                For i As Int32 = 1 To 6
                    Dim colName As String = "textField" & i
                    If row.Table.Columns.IndexOf(colName) >= 0 AndAlso Not row.Item(colName) Is DBNull.Value Then
                        info.AddRedirectField(i, CStr(row.Item(colName)))
                    End If
                Next
                ' The textfield_text column must exist and be non-null for a matched row, since
                ' CStr of DBNull throws InvalidCastException.
                info.Query = CStr(row.Item("textfield_text"))
            End If
            Return info
        End Function

        Private Function GetDataRow(ByVal col As String, ByVal value As String, ByVal table As String) As DataRow
            ' This is a linear scan that returns the first match, so later rows with the same
            ' value are ignored. Each row's key value must be non-null for CStr to succeed.
            For Each row As DataRow In m_ds.Tables(table).Rows
                ' Option Compare Text at the top of the file makes this = comparison
                ' case-insensitive.
                If CStr(row(col)) = value Then
                    Return row
                End If
            Next
            Return Nothing
        End Function

    End Class

    Friend Class LookupFireBird
        Implements ILookup

        Public Function Lookup(ByVal queryNum As Integer, ByVal flagInfo As TimeSnapperPluginAPI.Flag) As System.Data.DataSet Implements ILookup.Lookup
            Return Lookup(GetTextFieldInfo(queryNum), flagInfo)
        End Function

        Public Function Lookup(ByVal tfi As TextFieldInfo, ByVal flagInfo As TimeSnapperPluginAPI.Flag) As System.Data.DataSet Implements ILookup.Lookup
            ' Fill copies the rows into ds before CloseAndDispose releases the command and its
            ' connection, so the returned DataSet stays usable afterwards.
            Dim da = New FirebirdSql.Data.FirebirdClient.FbDataAdapter()
            Dim cmd = Common.DB.CreateCommand(tfi.Query)
            da.SelectCommand = cmd
            Dim ds = New DataSet
            da.Fill(ds)
            Common.DB.CloseAndDispose(cmd.Connection, cmd)
            Return ds
        End Function

        Public Function GetTextFieldInfo(ByVal textfieldNumber As Integer) As TextFieldInfo Implements ILookup.GetTextFieldInfo
            Dim fi = New TextFieldInfo
            Dim fieldName = "Text" & textfieldNumber
            fi.Caption = "Text " & textfieldNumber
            fi.Number = textfieldNumber
            fi.Type = "string"
            ' For field 1 this builds: select distinct Text1 from flag where Text1 <> '' order by
            ' flagdate desc.
            fi.Query = "select distinct " & fieldName & " from flag where " & fieldName & " <> '' order by flagdate desc"
            Return fi
        End Function
    End Class

    ''' <summary>
    ''' A lookup implemenation which never returns any lookup values.
    ''' </summary>
    Friend Class LookupNull
        Implements ILookup

        ''' <summary>
        ''' Both LookupNull overloads return a DataSet holding one table named "Empty" with no
        ''' columns or rows, so callers reading Tables(0) still find a table.
        ''' </summary>
        Function Lookup(ByVal queryNum As Int32, ByVal flagInfo As TimeSnapperPluginAPI.Flag) As DataSet Implements ILookup.Lookup
            Dim ds As New DataSet
            ds.Tables.Add("Empty")
            Return ds
        End Function

        Function Lookup(ByVal tfi As TextFieldInfo, ByVal flagInfo As TimeSnapperPluginAPI.Flag) As DataSet Implements ILookup.Lookup
            Dim ds As New DataSet
            ds.Tables.Add("Empty")
            Return ds
        End Function

        Public Function GetTextFieldInfo(ByVal textfieldNumber As Integer) As TextFieldInfo Implements ILookup.GetTextFieldInfo
            Dim fi = New TextFieldInfo
            fi.Caption = "Text " & textfieldNumber
            fi.Number = textfieldNumber
            fi.Type = "string"
            Return fi
        End Function
    End Class

    ''' <summary>
    ''' A lookup implementation based on an XML configuration file and an OleDb connection
    ''' </summary>
    Friend Class LookupOleDB
        Implements ILookup

        ''' <summary>
        ''' Loaded once in the constructor. ConnectionString and DateFormat read through it again on
        ''' every access.
        ''' </summary>
        Private rdr As LookupFileReader
        Public Sub New(ByVal xmldoc As String)
            rdr = New LookupFileReader(xmldoc)
        End Sub
        ''' <summary>Reads connection string from the XML config</summary>
        Public ReadOnly Property ConnectionString() As String
            Get
                Return rdr.GetConnectionString()
            End Get
        End Property
        ''' <summary>Reads date format from the XML config</summary>
        Public ReadOnly Property DateFormat() As String
            Get
                Return rdr.GetDateFormat()
            End Get
        End Property
        Private Function GetQuery(ByVal num As Int32, ByVal flagInfo As TimeSnapperPluginAPI.Flag) As String
            ' Joins the file's field info with the file's date format through FormatQuery.
            Return LookupHelper.FormatQuery(rdr.GetTextFieldInfo(num), flagInfo, rdr.GetDateFormat())
        End Function
        ''' <summary>
        ''' Performs the specified query (by number) against the flag in question and returns the dataset.
        ''' </summary>
        ''' <param name="queryNum">Query number to execute (usually relates to text field number)</param>
        ''' <remarks>Uses the XML config to lookup the data in the DB</remarks>
        Public Function Lookup(ByVal queryNum As Int32, ByVal flagInfo As TimeSnapperPluginAPI.Flag) As DataSet Implements ILookup.Lookup
            Return Lookup(GetTextFieldInfo(queryNum), flagInfo)
        End Function

        Public Function Lookup(ByVal tfi As TextFieldInfo, ByVal flagInfo As TimeSnapperPluginAPI.Flag) As System.Data.DataSet Implements ILookup.Lookup
            ' Each call makes a new connection. Fill opens the closed connection itself and closes
            ' it again when it is done.
            Dim conn As New OleDb.OleDbConnection(ConnectionString)
            Dim cmd As New OleDb.OleDbCommand
            Dim da As New OleDb.OleDbDataAdapter(cmd)
            Dim ds As New DataSet
            cmd.CommandText = LookupHelper.FormatQuery(tfi, flagInfo, rdr.GetDateFormat())
            cmd.Connection = conn
            da.Fill(ds)
            Return ds
        End Function

        Public Function GetTextFieldInfo(ByVal textfieldNumber As Integer) As TextFieldInfo Implements ILookup.GetTextFieldInfo
            Return rdr.GetTextFieldInfo(textfieldNumber)
        End Function
    End Class

    ''' <summary>
    ''' Works like LookupOleDB, but takes the connection string and date format as settable values
    ''' instead of reading them from a file, and gets field info from LookupHelper.
    ''' </summary>
    Friend Class LookupDB
        Implements ILookup

        Private m_Connectionstring As String
        Private m_DateFormat As String

        Public Sub New(ByVal connectionstring As String, ByVal dateFormat As String)
            m_Connectionstring = connectionstring
            m_DateFormat = dateFormat
        End Sub

        ''' <summary>Connection string to the DB</summary>
        Public Property ConnectionString() As String
            Get
                Return m_Connectionstring
            End Get
            Set(ByVal value As String)
                m_Connectionstring = value
            End Set
        End Property


        ''' <summary>Date format used when formatting the lookup queries</summary>
        Public Property DateFormat() As String
            Get
                Return m_DateFormat
            End Get
            Set(ByVal value As String)
                m_DateFormat = value
            End Set
        End Property

        Private Function GetQuery(ByVal num As Int32, ByVal flagInfo As TimeSnapperPluginAPI.Flag) As String
            Return LookupHelper.FormatQuery(GetTextFieldInfo(num), flagInfo, DateFormat)
        End Function

        Public Function GetTextFieldInfo(ByVal queryNum As Int32) As TextFieldInfo Implements ILookup.GetTextFieldInfo
            Return LookupHelper.GetTextFieldInfo(queryNum)
        End Function

        Public Function Lookup(ByVal queryNum As Int32, ByVal flagInfo As TimeSnapperPluginAPI.Flag) As DataSet Implements ILookup.Lookup
            Return Lookup(GetTextFieldInfo(queryNum), flagInfo)
        End Function

        Public Function Lookup(ByVal tfi As TextFieldInfo, ByVal flagInfo As TimeSnapperPluginAPI.Flag) As System.Data.DataSet Implements ILookup.Lookup
            Dim conn As New OleDb.OleDbConnection(ConnectionString)
            Dim cmd As New OleDb.OleDbCommand
            Dim da As New OleDb.OleDbDataAdapter(cmd)
            Dim ds As New DataSet
            ' DateFormat is read when the call is made, so setting the property between calls
            ' changes the queries that follow.
            cmd.CommandText = LookupHelper.FormatQuery(tfi, flagInfo, DateFormat)
            cmd.Connection = conn
            da.Fill(ds)
            Return ds
        End Function
    End Class
End Namespace
