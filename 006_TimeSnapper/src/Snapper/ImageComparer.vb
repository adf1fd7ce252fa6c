' Detects whether a bitmap's pixels differ from the image checked before it. GetBytesFromBitmap
' packs the pixel rows into one array, the nested CRC32 class digests that array through the
' HashAlgorithm ComputeHash pipeline, and ChangeInImage compares the result with a checksum kept
' in shared state. Because that checksum is shared, each call is compared against whichever image
' was checked last anywhere in the process, not per caller.
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Namespace Snapper
Public Class ImageComparer

    ''' <summary>
    ''' Keeps a running 32-bit register in result that starts at all ones. Each input byte is folded
    ''' in through the lookup table, and the finished hash is the complement of the register as four
    ''' bytes.
    ''' </summary>
    Friend Class CRC32
        Inherits HashAlgorithm

        Private result As Int32
        ''' <summary>
        ''' One precomputed entry for each value of (low register byte Xor input byte). That index
        ''' always falls in 0 to 255, because both operands are single bytes.
        ''' </summary>
        Private crcLookup() As Int32 = _
                {0, 1996959894, -301047508, -1727442502, 124634137, _
                1886057615, -379345611, -1637575261, 249268274, _
                2044508324, -522852066, -1747789432, 162941995, _
                2125561021, -407360249, -1866523247, 498536548, _
                1789927666, -205950648, -2067906082, 450548861, _
                1843258603, -187386543, -2083289657, 325883990, _
                1684777152, -43845254, -1973040660, 335633487, _
                1661365465, -99664541, -1928851979, 997073096, _
                1281953886, -715111964, -1570279054, 1006888145, _
                1258607687, -770865667, -1526024853, 901097722, _
                1119000684, -608450090, -1396901568, 853044451, _
                1172266101, -589951537, -1412350631, 651767980, _
                1373503546, -925412992, -1076862698, 565507253, _
                1454621731, -809855591, -1195530993, 671266974, _
                1594198024, -972236366, -1324619484, 795835527, _
                1483230225, -1050600021, -1234817731, 1994146192, _
                31158534, -1731059524, -271249366, 1907459465, _
                112637215, -1614814043, -390540237, 2013776290, _
                251722036, -1777751922, -519137256, 2137656763, _
                141376813, -1855689577, -429695999, 1802195444, _
                476864866, -2056965928, -228458418, 1812370925, _
                453092731, -2113342271, -183516073, 1706088902, _
                314042704, -1950435094, -54949764, 1658658271, _
                366619977, -1932296973, -69972891, 1303535960, _
                984961486, -1547960204, -725929758, 1256170817, _
                1037604311, -1529756563, -740887301, 1131014506, _
                879679996, -1385723834, -631195440, 1141124467, _
                855842277, -1442165665, -586318647, 1342533948, _
                654459306, -1106571248, -921952122, 1466479909, _
                544179635, -1184443383, -832445281, 1591671054, _
                702138776, -1328506846, -942167884, 1504918807, _
                783551873, -1212326853, -1061524307, -306674912, _
                -1698712650, 62317068, 1957810842, -355121351, _
                -1647151185, 81470997, 1943803523, -480048366, _
                -1805370492, 225274430, 2053790376, -468791541, _
                -1828061283, 167816743, 2097651377, -267414716, _
                -2029476910, 503444072, 1762050814, -144550051, _
                -2140837941, 426522225, 1852507879, -19653770, _
                -1982649376, 282753626, 1742555852, -105259153, _
                -1900089351, 397917763, 1622183637, -690576408, _
                -1580100738, 953729732, 1340076626, -776247311, _
                -1497606297, 1068828381, 1219638859, -670225446, _
                -1358292148, 906185462, 1090812512, -547295293, _
                -1469587627, 829329135, 1181335161, -882789492, _
                -1134132454, 628085408, 1382605366, -871598187, _
                -1156888829, 570562233, 1426400815, -977650754, _
                -1296233688, 733239954, 1555261956, -1026031705, _
                -1244606671, 752459403, 1541320221, -1687895376, _
                -328994266, 1969922972, 40735498, -1677130071, _
                -351390145, 1913087877, 83908371, -1782625662, _
                -491226604, 2075208622, 213261112, -1831694693, _
                -438977011, 2094854071, 198958881, -2032938284, _
                -237706686, 1759359992, 534414190, -2118248755, _
                -155638181, 1873836001, 414664567, -2012718362, _
                -15766928, 1711684554, 285281116, -1889165569, _
                -127750551, 1634467795, 376229701, -1609899400, _
                -686959890, 1308918612, 956543938, -1486412191, _
                -799009033, 1231636301, 1047427035, -1362007478, _
                -640263460, 1088359270, 936918000, -1447252397, _
                -558129467, 1202900863, 817233897, -1111625188, _
                -893730166, 1404277552, 615818150, -1160759803, _
                -841546093, 1423857449, 601450431, -1285129682, _
                -1000256840, 1567103746, 711928724, -1274298825, _
                -1022587231, 1510334235, 755167117}

        ''' <summary>
        ''' Starting from all ones rather than zero matters: with a zero register, a zero byte would
        ''' index entry 0 (which is 0) and leave the register unchanged, so leading zero bytes would
        ''' not affect the checksum.
        ''' </summary>
        Public Sub New()
            'This polynomial was chosen because it is the most widely used (Dr. Dobbs, Jan 1994, P. 100-108)
            'This polynomial is also used in the PKZip, WinZip and Ethernet standards

            result = &HFFFFFFFF
        End Sub

        Protected Overrides Sub HashCore(ByVal array() As Byte, ByVal ibStart As Integer, ByVal cbSize As Integer)
            Dim crcLookupIndex As Integer 'CRC lookup index

            For index As Integer = ibStart To cbSize - 1
                crcLookupIndex = (result And &HFF) Xor array(index)
                ' Int32 has no unsigned shift, so this emulates a logical right shift by 8.
                ' Clearing the low byte first makes the division by 256 exact, so truncation
                ' toward zero cannot skew negative values, and the final mask clears the
                ' sign-extended top byte; e.g. &H80000100 becomes &HFF800001, then &H00800001.
                result = ((result And &HFFFFFF00) \ &H100) And &HFFFFFF   ' >>> 8 
                result = result Xor crcLookup(crcLookupIndex)
            Next
        End Sub

        Protected Overrides Function HashFinal() As Byte()
            ' The register is complemented and, on a little-endian machine, reversed so the most
            ' significant byte comes first.
            Dim hashBuffer() As Byte = BitConverter.GetBytes(Not (result))
            Array.Reverse(hashBuffer)
            Return hashBuffer
        End Function

        ''' <summary>
        ''' Restores the all-ones starting register so the next computation is independent of
        ''' earlier input.
        ''' </summary>
        Public Overrides Sub Initialize()
            result = &HFFFFFFFF
        End Sub

        ''' <summary>
        ''' Returns the same bytes HashFinal produces, taken from the current register.
        ''' </summary>
        Public Overrides ReadOnly Property Hash() As Byte()
            Get
                Dim hashBuffer() As Byte = BitConverter.GetBytes(Not (result))
                Array.Reverse(hashBuffer)
                Return hashBuffer
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Four-byte checksum of the last image that counted as changed; Nothing until the first call.
    ''' </summary>
    Private Shared s_lastImageChecksum() As Byte

    ''' <summary>
    ''' The first call always returns True and stores its checksum. Later calls return True and
    ''' replace the stored checksum only when any byte differs, so two identical screens in a row
    ''' give True then False.
    ''' </summary>
    Public Shared Function ChangeInImage(ByVal img As Bitmap) As Boolean

        Dim crc As New CRC32()
        Dim result As Byte() = crc.ComputeHash(GetBytesFromBitmap(img))
        If s_lastImageChecksum Is Nothing Then
            s_lastImageChecksum = result
            Return True
        Else
            ' The CRC is exactly four bytes, so indexes 0 to 3 cover all of it.
            For i As Integer = 0 To 3
                If result(i) <> s_lastImageChecksum(i) Then
                    s_lastImageChecksum = result
                    Return True
                End If
            Next
            Return False
        End If

    End Function

    ''' <summary>
    ''' The whole bitmap is locked in its own pixel format; Scan0 is only valid while the lock is
    ''' held, so every row must be copied before UnlockBits.
    ''' </summary>
    Friend Shared Function GetBytesFromBitmap(ByVal bmp As Bitmap) As Byte()

        Dim rec As New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim bmpdata As System.Drawing.Imaging.BitmapData = bmp.LockBits(rec, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmp.PixelFormat)
        Dim ptr As IntPtr = bmpdata.Scan0
        ' The copy is the pixel bytes of each row, width × bytes per pixel, taken row by row from
        ' Scan0 so the padding at the end of a row is left out. For example, 1920 × 1080 at 24 bits
        ' gives 6,220,800 bytes.
        Dim rowBytes As Integer = bmp.Width * Image.GetPixelFormatSize(bmp.PixelFormat) \ 8
        Dim bytes As Integer = rowBytes * bmp.Height
        Dim rgbvalues(bytes - 1) As Byte

        For row As Integer = 0 To bmp.Height - 1
            ' Row r is read from Scan0 + r × Stride and lands at r × rowBytes. For example, 1366
            ' pixels at 24 bits gives 4098 row bytes against a stride of 4100, and the 2 padding
            ' bytes per row are skipped.
            Marshal.Copy(IntPtr.Add(ptr, row * bmpdata.Stride), rgbvalues, row * rowBytes, rowBytes)
        Next
        bmp.UnlockBits(bmpdata)

        Return rgbvalues

    End Function

End Class
End Namespace
