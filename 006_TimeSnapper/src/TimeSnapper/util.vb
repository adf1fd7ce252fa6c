' Moves lookup field definitions between the application settings and TextFieldInfo objects for
' field numbers 1 to 6. GetTextFieldInfo reads one field's caption, query and redirect columns
' from the settings. FormatQuery fills a field's query with values from the current user and a
' flag. Import does the reverse, copying a LookupOleDB source's definitions into the settings.
' TryAutoImport runs Import once from a fixed file, if that file exists. TextFieldInfo keeps the
' redirect columns in a sorted list keyed by field number.
Option Explicit On
Option Strict On

Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Imaging
Imports TimeSnapper.Controls
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports TimeSnapperPluginAPI

Namespace TimeSnapper
#Region " General Utilities "

    Module LookupHelper
        Public Function GetTextFieldInfo(ByVal num As Integer) As TextFieldInfo
            Dim tfi As New TextFieldInfo
            tfi.Number = num
            tfi.Type = "string"
            ' The settings' default indexer holds the caption for field num.
            tfi.Caption = MySettings()(num)
            tfi.FieldName = MySettings.LookupFieldName(num).Trim
            tfi.Enabled = MySettings.LookupEnabled(num)
            tfi.Query = MySettings.LookupQuery(num)
            For redir As Integer = 1 To 6
                Dim fieldName As String = MySettings.LookupRedirect(num, redir)
                tfi.AddRedirectField(redir, fieldName)
            Next
            'Also add self to allow captions on the Flag window
            tfi.AddRedirectField(num, MySettings().LookupFieldName(num))

            Return tfi
        End Function
        Public Function FormatQuery(ByVal tfi As TextFieldInfo, ByVal flagInfo As TimeSnapperPluginAPI.Flag, ByVal dateFormat As String) As String
            ' With no query defined, callers get an empty string rather than Nothing.
            If tfi.Query Is Nothing Then Return ""
            ' Each placeholder is replaced everywhere it occurs, and case-sensitively, so
            ' "{NTUser}" would be left untouched. Text values pass through DblApostrophe first.
            ' The flag date is formatted with dateFormat and inserted unchanged.
            Return (tfi.Query.Replace("{ntuser}", DblApostrophe(SystemInformation.UserName))).Replace("{domain}", DblApostrophe(SystemInformation.UserDomainName)) _
                .Replace("{flagType}", DblApostrophe(flagInfo.FlagType)).Replace("{flagDate}", flagInfo.FlagDate.ToString(dateFormat)) _
                            .Replace("{textField1}", DblApostrophe(flagInfo.Text1)) _
                            .Replace("{textField2}", DblApostrophe(flagInfo.Text2)) _
                            .Replace("{textField3}", DblApostrophe(flagInfo.Text3)) _
                            .Replace("{textField4}", DblApostrophe(flagInfo.Text4)) _
                            .Replace("{textField5}", DblApostrophe(flagInfo.Text5)) _
                            .Replace("{textField6}", DblApostrophe(flagInfo.Text6)) _
                            .Replace("{comment}", DblApostrophe(flagInfo.Comment))
        End Function
        Public Sub Import(ByVal sourceFilename As String)
            Dim src = New LookupOleDB(sourceFilename)
            Import(src)
        End Sub
        ''' <summary>
        ''' Overwrites the settings for all six fields. FieldName is not copied.
        ''' </summary>
        Public Sub Import(ByVal lookup As LookupOleDB)
            MySettings.LookupConnectionString = lookup.ConnectionString
            MySettings.LookupDateFormat = lookup.DateFormat
            For fnum As Integer = 1 To 6
                Dim tfi As TextFieldInfo = lookup.GetTextFieldInfo(fnum)
                MySettings()(fnum) = tfi.Caption
                MySettings.LookupEnabled(fnum) = tfi.Enabled
                MySettings.LookupQuery(fnum) = tfi.Query
                For redir As Integer = 1 To 6
                    ' The indexer returns "" for a missing redirect, so the setting receives ""
                    ' rather than Nothing.
                    Dim fieldName As String = tfi.RedirectFields(redir)
                    MySettings.LookupRedirect(fnum, redir) = fieldName
                Next
                tfi = Nothing
            Next
        End Sub
        Public Sub TryAutoImport()
            ' The flag is set even when the file does not exist, so the import is only ever tried
            ' once. If Import throws, the flag stays False and the next call tries again.
            If Not MySettings.LookupsWereAutoImported Then
                Try
                    ' The relative path resolves against the process's current directory.
                    Dim filename = ".\LookupDefinitions.xml"
                    If File.Exists(filename) Then Import(filename)
                    MySettings.LookupsWereAutoImported = True
                Catch ex As Exception
                    Log.WriteException(ex, "Error during lookup file auto import", False)
                End Try
            End If
        End Sub
    End Module

#End Region
    Public Class TextFieldInfo
        Public Number As Integer
        Public Type As String
        Public Caption As String
        Public Enabled As Boolean
        Public Query As String
        Public FieldName As String
        Private m_redirectFields As New SortedList
        Public Sub ClearRedirectFields()
            ' Replaces the list instead of clearing it, dropping every redirect entry.
            m_redirectFields = New SortedList
        End Sub
        Public Sub AddRedirectField(ByVal fieldNum As Integer, ByVal columnName As String)
            ' Unlike the property setter, this never replaces an entry that holds a name.
            If m_redirectFields(fieldNum) Is Nothing Then m_redirectFields(fieldNum) = columnName
        End Sub
        Default Public Property RedirectFields(ByVal fieldNum As Integer) As String
            Get
                ' A missing key reads as "", never Nothing.
                If m_redirectFields.ContainsKey(fieldNum) Then
                    Return CStr(m_redirectFields.Item(fieldNum))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal value As String)
                ' An existing key is overwritten, even with Nothing. A new key goes through
                ' AddRedirectField.
                If m_redirectFields.ContainsKey(fieldNum) Then
                    m_redirectFields.Item(fieldNum) = value
                Else
                    AddRedirectField(fieldNum, value)
                End If
            End Set
        End Property
    End Class

End Namespace
