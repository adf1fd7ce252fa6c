' Copies timesheet booking settings from an XML definitions file into MySettings. TryAutoImport
' runs once per settings flag and imports from BookingDefinitions.xml in the working directory
' when that file exists. The string overload opens a BookingFileReader, and the reader overload
' copies five values into settings.
Imports System.IO

Namespace TimeSnapper
    Friend Module TimesheetHelper

        Public Sub TryAutoImport()
            If Not MySettings.TimesheetsWereAutoImported Then
                Try
                    Dim filename As String = ".\BookingDefinitions.xml"
                    If File.Exists(filename) Then
                        Import(filename)
                    End If
                    ' The flag is set even when the file is absent, so the import is tried only
                    ' once. If Import throws, this line is skipped and the next call tries again.
                    MySettings.TimesheetsWereAutoImported = True
                Catch ex As Exception
                    Log.WriteException(ex, "Error during timesheet booking definitions auto import", False)
                End Try
            End If
        End Sub


        Public Sub Import(ByVal bookingDefinitionFile As String)
            Dim rd As New BookingFileReader(bookingDefinitionFile)
            Import(rd)
            rd.Dispose()
        End Sub


        Public Sub Import(ByVal bookingFileReader As BookingFileReader)
            With bookingFileReader
                MySettings.TimesheetConnectionString = .GetConnectionString
                MySettings.TimesheetDateFormat = .GetDateFormat
                MySettings.TimesheetAfterSubmitQuery = .GetAfterBookingCode
                MySettings.TimesheetBeforeSubmitQuery = .GetBeforeBookingCode
                MySettings.TimesheetForEachRowQuery = .GetBookingCode
            End With
        End Sub
    End Module
End Namespace
