' Saves and loads objects to files, as XML by default or with BinaryFormatter when asXml is False.
' The public LoadObj and SaveObj overloads pick the format. XML goes through private helpers that
' log any error. An XML save logs its error and continues. An XML load logs its error and rethrows
' it, but a missing file just leaves the caller's object as it was. The binary paths have no
' handlers, so their exceptions reach the caller.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports System.Xml

Public Module Persister
    Public m_progress As IProgressObserver
    Private Sub ObjToXml(ByVal fileName As String, ByVal o As Object)
        Try
            Dim objSerial As XmlSerializer
            ' The serializer is built from the runtime type, so o must not be Nothing. Any failure
            ' is only logged, and the caller is not told.
            objSerial = New XmlSerializer(o.GetType)
            Using writer As TextWriter = New StreamWriter(fileName)
                objSerial.Serialize(writer, o)
            End Using
        Catch ex As Exception
            Log.WriteException(ex, "ObjToXml Serialize Object to XML in FileName: " & fileName)
        End Try
    End Sub
    ''' <summary>
    ''' o is ByRef so the deserialized object replaces LoadObj's local o, which LoadObj then
    ''' returns.
    ''' </summary>
    Private Sub XmlToObj(ByVal fileName As String, ByRef o As Object)

        Dim objSerial As XmlSerializer
        Try
            ' The caller passes a template instance whose type decides what gets read. If this
            ' step fails, o is returned unchanged.
            objSerial = New XmlSerializer(o.GetType)
        Catch ex As Exception
            Log.WriteException(ex, "XmlToObj Load FileName: " & fileName)
            Exit Sub
        End Try

        Try
            ' A missing file is not an error: o stays the template, so its default values are
            ' used.
            If File.Exists(fileName) Then
                Using fs As New FileStream(fileName, FileMode.Open)
                    Using xr As New XmlTextReader(fs)
                        ' A file that contains a DTD fails to load and takes the rethrow path
                        ' below.
                        xr.DtdProcessing = DtdProcessing.Prohibit
                        o = objSerial.Deserialize(xr)
                        xr.Close()
                        fs.Close()
                    End Using
                End Using
            End If

        Catch ex As Exception
            Log.WriteException(ex, "XmlToObj Deserialize to Object, from FileName: " & fileName)

            ' Unlike the XML save, read errors reach the caller of LoadObj.
            Throw
        End Try
        Exit Sub

    End Sub
    Public Function LoadObj(ByVal fileName As String, ByVal o As Object) As Object
        Return LoadObj(fileName, o, True)
    End Function


    ''' <summary>
    ''' When the file is missing, the XML path returns the template o but the binary path returns
    ''' Nothing.
    ''' </summary>
    Public Function LoadObj(ByVal fileName As String, ByVal o As Object, ByVal asXml As Boolean) As Object
        If asXml Then
            XmlToObj(fileName, o)
            Return o
        Else
            If File.Exists(fileName) Then
                Using stream As Stream = File.OpenRead(fileName)
                    Dim formatter As New BinaryFormatter
                    o = formatter.Deserialize(stream)
                End Using
                Return o
            End If
        End If
        Return Nothing
    End Function
    Public Sub SaveObj(ByVal fileName As String, ByVal o As Object)
        SaveObj(fileName, o, True)
    End Sub
    Public Sub SaveObj(ByVal fileName As String, ByVal o As Object, ByVal asXml As Boolean)
        If asXml Then
            ObjToXml(fileName, o)
        Else
            ' File.Create overwrites any existing file.
            Using stream As Stream = File.Create(fileName)
                Dim formatter As New BinaryFormatter
                formatter.Serialize(stream, o)
            End Using
        End If
    End Sub


End Module
