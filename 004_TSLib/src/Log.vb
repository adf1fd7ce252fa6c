''' <summary>
''' Writes to the program's log file, the one TimeSnapper.Log writes (TSLib cannot reach that
''' class). Failures are swallowed.
''' </summary>
Public Class Log
	Private Shared LogFilename As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TimeSnapper\TimeSnapper.log")

	Public Shared Sub WriteException(ByVal exception As Exception, ByVal format As String, ByVal ParamArray args() As Object)
		Try
			Dim text As String = "[ERROR]**** EXCEPTION!, Context: " & String.Format(format, args) & vbCrLf & exception.ToString
			IO.File.AppendAllText(LogFilename, "[" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "] " & text.Replace(vbCrLf, vbCrLf & vbTab) & vbCrLf)
		Catch e As Exception
		End Try
	End Sub

End Class
