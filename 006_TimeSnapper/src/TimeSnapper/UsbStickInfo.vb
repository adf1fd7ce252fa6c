Option Compare Text

Imports System
Imports System.Collections.Generic
Imports System.Management
Imports System.IO
Imports System.Windows.Forms

Namespace TimeSnapper
Public Class UsbStickInfo
    Private Class USBSerialNumber

        Private _serialNumber As String
        Private _driveLetter As String


        ''' <summary>
        ''' Only the first two characters are kept, so a full path like "E:\Apps\x.exe" becomes
        ''' "E:", and a bare "e" becomes "E:". Returns Nothing when no USB physical drive backs that
        ''' letter.
        ''' </summary>
        Public Function GetSerialNumberFromDriveLetter(ByVal driveLetterOrPath As String) As String
            If driveLetterOrPath.Length > 2 Then
                driveLetterOrPath = Strings.Left(driveLetterOrPath, 2)
            End If

            _driveLetter = driveLetterOrPath.ToUpper

            If _driveLetter.Contains(":") = False Then
                _driveLetter &= ":"
            End If

            MatchDriveLetterWithSerial()
            Return _serialNumber
        End Function


        ''' <summary>
        ''' Figures out the physical disk associated with a drive letter, then calls ParseSerialFromDeviceID()
        ''' to probe into that ID to find the serial number.
        ''' </summary>
        ''' <remarks>
        ''' This function is based on a bit of WMI Voodoo that I *thought* I understood when I wrote this method...
        ''' Unfortunately, I've forgotten most of the details, but an excellent support FAQ site might
        ''' http://msdn.microsoft.com/en-us/library/aa394514(VS.85).aspx
        ''' </remarks>
        Private Sub MatchDriveLetterWithSerial()
            ' Walks every logical-disk-to-partition link and stops at the first one whose letter
            ' matches and whose physical drive reports a USB interface. If nothing matches,
            ' _serialNumber stays unset.
            Dim diskIndex As String
            Dim deviceId As String

            ' Set up a collection of USB disk drives (may only be one, but could be more!)
            Dim diskQuery As New System.Management.ManagementObjectSearcher( _
                    "SELECT * FROM Win32_LogicalDiskToPartition")
            For Each disk As ManagementObject In diskQuery.Get

                ' Both association values hold their key in double quotes, and only the quoted
                ' text is kept.
                deviceId = GetValueInQuotes(disk("Dependent").ToString)                 ' deviceId is like: H:
                diskIndex = GetValueInQuotes(disk("Antecedent").ToString)               ' diskIndex is a bit more complex

                ' For example, "Disk #1, Partition #0" keeps "Disk #1" and then drops "Disk #",
                ' leaving "1" to match against "\\.\PHYSICALDRIVE1".
                diskIndex = diskIndex.Split(","c)(0).Remove(0, 6).Trim()                ' strip out the 6-character prefix
                                                                                        '   all that's left should be just a number

                ' Compare the found drive letter with the one passed in to us
                If deviceId = _driveLetter Then
                    ' Check deeper to see if physical drive is USB
                    Dim diskDeviceQuery As New System.Management.ManagementObjectSearcher( _
                            "SELECT * FROM Win32_DiskDrive")
                    For Each diskDevice As ManagementObject In diskDeviceQuery.Get
                        ' Option Compare Text makes these string comparisons case-insensitive.
                        ' Both the drive index and the "USB" interface must match.
                        If diskDevice("Name").ToString = "\\.\PHYSICALDRIVE" & diskIndex And _
                           diskDevice("InterfaceType").ToString = "USB" Then
                            ' This is a match, so now see if we can find the USB serial number
                            _serialNumber = ParseSerialFromDeviceID(diskDevice("PNPDeviceID").ToString)
                            ' The first matching drive wins, so later associations for the same
                            ' letter are never examined.
                            Exit Sub
                        End If
                    Next
                End If
            Next

        End Sub


        ''' <summary>
        ''' Parses the USB serial number from a breakdown of a PNP Device ID string
        ''' </summary>
        ''' <remarks>
        ''' This too is based on some voodoo, but looking at a few examples seems to return the
        ''' serial number embedded in the USB object's device ID string...
        ''' </remarks>
        Private Function ParseSerialFromDeviceID(ByVal deviceId As String) As String
            ' The serial is taken as the last backslash segment up to its first "&". For example,
            ' "USBSTOR\DISK&VEN_A\XYZ123&0" gives "XYZ123", and an ID with no "&" in its last
            ' segment returns that whole segment.
            Dim splitDeviceId() As String = deviceId.Split("\"c)
            Dim arrayLen As Integer = splitDeviceId.Length - 1
            Dim serialArray() As String = splitDeviceId(arrayLen).Split("&"c)
            ParseSerialFromDeviceID = serialArray(0)
        End Function

        Public Sub New()
            ' Not much to do here already, but you can collect CPU, etc. serial numbers also
            '  by writing additional sub-classes.
        End Sub

        ''' <summary>
        ''' Returns the text between the first two double quotes. With fewer than two quotes the
        ''' Substring length goes negative and it throws.
        ''' </summary>
        Private Function GetValueInQuotes(ByVal inValue As String) As String
            Dim beg As Integer = 0, ending As Integer = 0

            beg = inValue.IndexOf("""")
            ending = inValue.IndexOf("""", beg + 1)
            Return inValue.Substring(beg + 1, ending - beg - 1)
        End Function
    End Class

    ''' <summary>
    ''' Indicates that the app is currently running from a USB disk stick
    ''' </summary>
    ''' <remarks>
    ''' Efficient enough that it could probably be re-polled at intervals,
    ''' provided that any run-from-stick app expects to be shut down if the
    ''' stick is removed.  Static calls, also!
    ''' </remarks>
    Public Shared Function IsApplicationRunningFromUsbStick() As Boolean
        ' Only the Removable drive type counts, so a USB disk that reports itself as Fixed gives
        ' False.
        Dim driveInfo As New DriveInfo(Application.ExecutablePath)
        IsApplicationRunningFromUsbStick = (driveInfo.DriveType = DriveType.Removable)
    End Function


    ''' <summary>
    ''' Retrieves the current USB Serial number of a running application on the stick
    ''' </summary>
    ''' <remarks>
    ''' This Shared Function call for ease of use - it's just a shortcut to calling the
    ''' USBSerialNumber sub-class above.
    ''' </remarks>
    Public Shared Function GetSerialNumber() As String
        Dim currentDriveSerial As New USBSerialNumber  ' hardware level sub-class
        ' The whole executable path is passed, but only its drive letter is used. Returns Nothing
        ' when the app is not on a matching USB drive.
        GetSerialNumber = currentDriveSerial.GetSerialNumberFromDriveLetter(Application.ExecutablePath)
    End Function
End Class
End Namespace
