' Reads a disk's hardware serial number by two separate routes and lists physical disks with their
' serials. The native route turns a drive letter into a physical drive number, opens that drive
' with CreateFile, and sends a drive-data request with DeviceIoControl using the SENDCMDINPARAMS
' and SENDCMDOUTPARAMS layouts. It then swaps the characters of the returned serial field back
' into order. The WMI route follows a logical disk to its partitions and then to its physical
' disk, and normalises the SerialNumber property through HardSerialConvertForWindow7. A further
' WMI routine enumerates every physical disk and returns the disks sorted by disk number.
Imports System.Runtime.InteropServices

Namespace Common.Util
Partial Friend Class HDD
    Private Const MAX_DISK As Integer = 64
    Private Const MAX_SEARCH_PHYSICAL_DRIVE As Integer = 56

    Private Const CREATE_NEW As Integer = 1
    Private Const OPEN_EXISTING As Integer = 3
    Private Const GENERIC_READ As Integer = &H80000000
    Private Const GENERIC_WRITE As Integer = &H40000000
    Private Const FILE_SHARE_READ As Integer = &H1
    Private Const FILE_SHARE_WRITE As Integer = &H2
    Private Const VER_PLATFORM_WIN32_NT As Integer = 2
    Private Const DFP_RECEIVE_DRIVE_DATA As Integer = &H7C088
    Private Const INVALID_HANDLE_VALUE As Integer = -1

    ''' <summary>
    ''' The strings are in the same order as the DriveTypes members, so an enum value can index this
    ''' array: DriveStrings(DriveTypes.Removable) is "Removable".
    ''' </summary>
    Public DriveStrings As String() = New String() {"Fixed", "Removable", "Unknown"}

    Public Enum DriveTypes
        Fixed ' The disk cannot be removed from the drive.
        Removable ' The disk can be removed from the drive.
        Unknown ' The type of drive is unknown.
    End Enum

#Region "Win32 - kernel32.dll Declarations"
    ''' <summary>
    ''' GetHddSerial uses these Integer-handle declarations, while the IntPtr declarations in the
    ''' later region are picked by their argument types. Without a CharSet, the file name passed to
    ''' this CreateFile is marshalled as ANSI.
    ''' </summary>
    <DllImport("kernel32.dll")>
    Private Shared Function CloseHandle(
                                        ByVal hObject As Integer
                                        ) As Integer
    End Function

    <DllImport("kernel32.dll")>
    Private Shared Function CreateFile(
                              ByVal lpFileName As String,
                              ByVal dwDesiredAccess As Integer,
                              ByVal dwShareMode As Integer,
                              ByVal lpSecurityAttributes As Integer,
                              ByVal dwCreationDisposition As Integer,
                              ByVal dwFlagsAndAttributes As Integer,
                              ByVal hTemplateFile As Integer
                              ) As Integer
    End Function

    ''' <summary>
    ''' Both buffers are classes, so they are passed by reference to their native layout. The In and
    ''' Out attributes let the driver's writes flow back into the managed objects, which is how
    ''' GetHddSerial reads SendCommandOutputParams after the call. A nonzero return means success.
    ''' </summary>
    <DllImport("kernel32.dll")>
    Private Shared Function DeviceIoControl(
                              ByVal hDevice As Integer,
                              ByVal dwIoControlCode As Integer,
                              <[In](),
                              Out()> ByVal lpInBuffer As SENDCMDINPARAMS,
                              ByVal lpInBufferSize As Integer,
                              <[In](),
                              Out()> ByVal lpOutBuffer As SENDCMDOUTPARAMS,
                              ByVal lpOutBufferSize As Integer,
                              ByRef lpBytesReturned As Integer,
                              ByVal lpOverlapped As Integer
                              ) As Integer
    End Function
#End Region

#Region "Structures needed - Some are unused, but in the code for reference"

    <StructLayout(LayoutKind.Sequential, Size:=8)>
    Private Class IDEREGS
        Public Features As Byte
        Public SectorCount As Byte
        Public SectorNumber As Byte
        Public CylinderLow As Byte
        Public CylinderHigh As Byte
        Public DriveHead As Byte
        Public Command As Byte
        Public Reserved As Byte
    End Class

    <StructLayout(LayoutKind.Sequential, Size:=32)>
    Private Class SENDCMDINPARAMS
        Public BufferSize As Integer
        Public DriveRegs As IDEREGS = New IDEREGS()
        Public DriveNumber As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)>
        Public Reserved() As Byte = New Byte(2) {}
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4)>
        Public Reserved2() As Integer = New Integer(3) {}
    End Class

    <StructLayout(LayoutKind.Sequential, Size:=12)>
    Private Class DRIVERSTATUS
        Public DriveError As Byte
        Public IDEStatus As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)>
        Public Reserved() As Byte = New Byte(1) {}
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2)>
        Public Reserved2() As Integer = New Integer(1) {}
    End Class

    ''' <summary>
    ''' Char arrays are marshalled as one byte per element under the default ANSI character set, so
    ''' SerialNumber spans 20 bytes, FirmwareRevision 8 and ModelNumber 40 of the returned block.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Class IDSECTOR
        Public GenConfig As Short
        Public NumberCylinders As Short
        Public Reserved As Short
        Public NumberHeads As Short
        Public BytesPerTrack As Short
        Public BytesPerSector As Short
        Public SectorsPerTrack As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)>
        Public VendorUnique() As Short = New Short(2) {}
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)>
        Public SerialNumber() As Char = New Char(19) {}
        Public BufferClass As Short
        Public BufferSize As Short
        Public ECCSize As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)>
        Public FirmwareRevision() As Char = New Char(7) {}
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40)>
        Public ModelNumber() As Char = New Char(39) {}
        Public MoreVendorUnique As Short
        Public DoubleWordIO As Short
        Public Capabilities As Short
        Public Reserved1 As Short
        Public PIOTiming As Short
        Public DMATiming As Short
        Public BS As Short
        Public NumberCurrentCyls As Short
        Public NumberCurrentHeads As Short
        Public NumberCurrentSectorsPerTrack As Short
        Public CurrentSectorCapacity As Integer
        Public MultipleSectorCapacity As Short
        Public MultipleSectorStuff As Short
        Public TotalAddressableSectors As Integer
        Public SingleWordDMA As Short
        Public MultiWordDMA As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=382)>
        Public Reserved2() As Byte = New Byte(381) {}
    End Class

    ''' <summary>
    ''' GetHddSerial uses Marshal.SizeOf of this class in two places: as the BufferSize written into
    ''' the input block and as the output buffer length.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Class SENDCMDOUTPARAMS
        Public BufferSize As Integer
        Public Status As DRIVERSTATUS = New DRIVERSTATUS()
        Public IDS As IDSECTOR = New IDSECTOR()
    End Class
#End Region

    Public Structure HDDInfo
        Public Serial As String
        Public MediaType As String
        Public DiskNumber As Integer
    End Structure

    ''' <summary>
    ''' These values feed the IntPtr-based CreateFile: zero access rights, share mode 7, open-only
    ''' creation and no flags. GetVolumeDiskExtents is the control code for the matching
    ''' DeviceIoControl.
    ''' </summary>
    Private Enum FileAccess As UInteger
        None = 0
    End Enum

    Private Enum FileShare As UInteger
        ReadWriteDelete = 7
    End Enum

    Private Enum FileCreation As UInteger
        OpenExisting = 3
    End Enum

    Private Enum FileFlags As UInteger
        None = 0
    End Enum

    Private Enum IoControlCode As Integer
        GetVolumeDiskExtents = &H560000

    End Enum

    ''' <summary>
    ''' The explicit offsets hold a count followed by a single extent. The Long fields need 8-byte
    ''' alignment, so diskNumber starts at 8 rather than 4, and only the first extent fits in this
    ''' buffer.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit)>
    Private Structure VolumeDiskExtents
        <FieldOffset(0)>
        Public numberOfDiskExtents As UInteger
        <FieldOffset(8)>
        Public diskNumber As UInteger
        <FieldOffset(16)>
        Public startingOffset As Long
        <FieldOffset(24)>
        Public extentLength As Long
    End Structure

#Region "Win32 - kernel32.dll Declarations"
    ''' <summary>
    ''' These declarations set the last Win32 error so that Marshal.GetLastWin32Error can report why
    ''' a call failed, and CharSet.Auto selects the Unicode entry points on NT systems.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function GetVolumeNameForVolumeMountPoint(ByVal mountPoint As String, ByVal name As System.Text.StringBuilder, ByVal bufferLength As UInteger) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function CreateFile(ByVal fileName As String, <MarshalAs(UnmanagedType.U4)> ByVal access As FileAccess, <MarshalAs(UnmanagedType.U4)> ByVal share As FileShare, ByVal secAttr As IntPtr, <MarshalAs(UnmanagedType.U4)> ByVal creation As FileCreation, <MarshalAs(UnmanagedType.U4)> ByVal flags As FileFlags, ByVal templateFile As IntPtr) As IntPtr
    End Function
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function CloseHandle(ByVal handle As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function DeviceIoControl(ByVal device As IntPtr, <MarshalAs(UnmanagedType.U4)> ByVal controlCode As IoControlCode, ByVal inBuffer As IntPtr, ByVal inBufferSize As UInteger, ByRef extents As VolumeDiskExtents, ByVal outBufferSize As UInteger, ByRef bytesReturned As UInteger, ByVal overlapped As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function
#End Region

    ''' <summary>
    ''' Swaps each neighbouring pair of characters inside the array it is given, so "BADC" becomes
    ''' "ABCD". The loop stops at Length - 2, so with an odd count the last character stays in
    ''' place.
    ''' </summary>
    Private Function SwapChars(ByVal chars() As Char) As String

        For index As Integer = 0 To chars.Length - 2 Step 2
            Dim value As Char = chars(index)
            chars(index) = chars(index + 1)
            chars(index + 1) = value
        Next
        Return New String(chars)
    End Function

    ''' <summary>
    ''' 윈도우가 설치된 HDD시리얼번호 가져오기<br/>
    ''' DeviceIoControl로 정보를 가져온다
    ''' </summary>
    Public Function GetHDDSerialByOSDrive() As String
        ' The drive letter is the first character of the system folder path, so
        ' "C:\Windows\System32" gives "C".
        Dim systemDriveAlpha As String = Environment.GetFolderPath(Environment.SpecialFolder.System).Substring(0, 1) 'Win인스톨 드라이브
        Return GetHDDSerialByDrive(systemDriveAlpha)
    End Function

    ''' <summary>
    ''' 인자로 전달되는 문자로 드라이브를 조회하여 SERIAL 값을 가져온다. DeviceIoControl로 정보를 가져온다.
    ''' </summary>
    Public Function GetHDDSerialByDrive(DriveAlpha As String) As String

        Try
            ' GetDriveNumber maps the letter to a physical drive number. The Catch rethrows, so a
            ' failure in either call reaches the caller unchanged.
            Dim driveNumber As Integer = GetDriveNumber(DriveAlpha)
            Return GetHddSerial(driveNumber)
        Catch ex As System.Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' DeviceIoControl를 이용해야 하므로 실행시에는 관리자권한이어야 한다. 실패시 String.Empty
    ''' </summary>
    ''' <param name="PhysicalDriveNumber">MS-DOS device name for the specified physical drive number.</param>
    ''' <returns>HDD S/N</returns>
    Public Function GetHddSerial(PhysicalDriveNumber As Integer) As String

        Dim serial As String = ""

        Dim WinHandle As Integer

        Dim ReturnBytes As Integer
        Dim SendControlLength As Integer

        Dim PhysicalDriveNum As Integer = 0
        Dim InDrive As Integer = 0

        ' the return from the DeviceIoControl is written on this structure
        Dim SendCommandInputParams As SENDCMDINPARAMS = New SENDCMDINPARAMS
        Dim SendCommandOutputParams As SENDCMDOUTPARAMS = New SENDCMDOUTPARAMS

        ' prepare the physical drive string for use in CreateFile.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            ' On NT-family systems the drive is opened by number with read/write access and
            ' read/write sharing; on other platforms the Smartvsd device is opened instead. If the
            ' open fails, serial stays "".
            WinHandle = CreateFile("\\.\PhysicalDrive" & PhysicalDriveNumber.ToString, GENERIC_READ Or GENERIC_WRITE, FILE_SHARE_READ Or FILE_SHARE_WRITE, 0, OPEN_EXISTING, 0, 0)
        Else
            WinHandle = CreateFile("\\.\Smartvsd", 0, 0, 0, CREATE_NEW, 0, 0)
        End If

        If Not (WinHandle = INVALID_HANDLE_VALUE) Then
            SendCommandInputParams.DriveNumber = CType(PhysicalDriveNum, Byte)
            ' The input block declares the size of the output buffer, so this value must come from
            ' the same SENDCMDOUTPARAMS instance that is passed as lpOutBuffer.
            SendCommandInputParams.BufferSize = Marshal.SizeOf(SendCommandOutputParams)
            ' InDrive is shifted into bit 4 and combined with &HA0: InDrive 0 gives &HA0 and
            ' InDrive 1 would give &HB0.
            SendCommandInputParams.DriveRegs.DriveHead = CType(&HA0 Or (InDrive << 4), Byte)
            SendCommandInputParams.DriveRegs.Command = CType(&HEC, Byte)
            SendCommandInputParams.DriveRegs.SectorCount = 1
            SendCommandInputParams.DriveRegs.SectorNumber = 1
            SendControlLength = Marshal.SizeOf(SendCommandInputParams)
            If (Not (DeviceIoControl(WinHandle, DFP_RECEIVE_DRIVE_DATA, SendCommandInputParams, SendControlLength, SendCommandOutputParams, Marshal.SizeOf(SendCommandOutputParams), ReturnBytes, 0) = 0)) Then
                ' SwapChars puts each character pair of the raw field back in order, and then NUL
                ' and space padding are removed, so raw "BADC  " becomes "ABCD".
                serial = SwapChars(SendCommandOutputParams.IDS.SerialNumber).Replace(Chr(0), "").Replace(" ", "")
            End If
            ' This runs whenever the open succeeded, whether or not DeviceIoControl did.
            CloseHandle(WinHandle)
        End If

        Return serial

    End Function


    ''' <summary>
    ''' WMI기반 in Xp,win7,win8 작동 확인
    ''' </summary>
    Public Function GetHDDSerialByWMIOSDrive() As String
        Dim systemDriveAlpha As String = Environment.GetFolderPath(Environment.SpecialFolder.System).Substring(0, 1) 'Win인스톨 드라이브
        Return GetHDDSerialByWMIDrive(systemDriveAlpha)
    End Function

    ''' <summary>
    ''' 인자로 전달되는 문자로 드라이브를 조회하여 SERIAL 값을 가져온다 WMI 기반 in Xp,win7,win8 작동 확인
    ''' </summary>
    Public Function GetHDDSerialByWMIDrive(Drive As String) As String

        Dim sHDSerial As String = String.Empty

        ' The WQL query matches the logical disk whose DeviceID is the letter plus a colon, so "C"
        ' becomes DeviceID='C:'. Nothing becomes "", and backslashes and single quotes are escaped
        ' so they stay inside the quoted literal.
        Using osearch As New Management.ManagementObjectSearcher("SELECT * FROM Win32_LogicalDisk " & _
                                                                        "WHERE DeviceID='" & If(Drive, "").Replace("\", "\\").Replace("'", "\'") & ":'")
            For Each oResults As Management.ManagementObject In osearch.Get()
                ' The method returns at the first physical disk reached from the first partition,
                ' so a volume spanning several disks reports only one. If nothing matches, the
                ' loops end and String.Empty is returned.
                For Each oPartitions As Management.ManagementObject In oResults.GetRelated("Win32_DiskPartition")
                    For Each oDisks As Management.ManagementObject In oPartitions.GetRelated("Win32_DiskDrive")
                        Return HardSerialConvertForWindow7(oDisks("SerialNumber").ToString)
                    Next
                Next
            Next
        End Using

        Return sHDSerial

    End Function


    ''' <summary>   
    ''' WMI기반 in Xp,win7,win8   
    ''' 작동 확인 (드라이브 번호, MediaType문자열, Serial)
    ''' </summary>
    ''' <returns>disknumber값으로 오름차순 정렬된 목록</returns>
    Public Function GetHDDSerialByWMIDrive() As List(Of HDDInfo)

        Dim HDDInfoList As New List(Of HDDInfo)

        Using osearch As New Management.ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")

            For Each oResults As Management.ManagementObject In osearch.Get()
                Dim HDDInfoOne As New HDDInfo
                ' A DeviceId such as "\\.\PHYSICALDRIVE1" loses that prefix and leaves "1", which
                ' is parsed as the disk number.
                HDDInfoOne.DiskNumber = Integer.Parse(oResults("DeviceId").ToString.Replace("\\.\PHYSICALDRIVE", ""))   'drive number
                HDDInfoOne.MediaType = oResults("MediaType").ToString.Replace(" ", "")
                HDDInfoOne.Serial = oResults("SerialNumber").ToString.Replace(" ", "")

                ' Disks that report an empty serial are left out of the list.
                If HDDInfoOne.Serial.Length <> 0 Then
                    HDDInfoList.Add(HDDInfoOne)
                End If

            Next

        End Using

        ' Sorting by DiskNumber puts PHYSICALDRIVE0 before PHYSICALDRIVE1 whatever order WMI
        ' enumerated them in.
        Dim hddSort As HddInfoSorter = New HddInfoSorter()
        HDDInfoList.Sort(hddSort)

        Return HDDInfoList

    End Function


    ''' <summary>
    ''' WMI기반 in Xp,win7,win8 에서 '0'시리얼소스가 가공된 문자열로 읽어지므로 평문으로 변환해주는 역할
    ''' </summary>
    ''' <param name="Serial">WMI에서 가져온 시리얼 소스</param>
    ''' <returns>정상적인 시리얼</returns>
    Public Function HardSerialConvertForWindow7(Serial As String) As String

        Dim sSerialOrigin As String = Serial.Replace(" ", "")
        ' The value is returned unchanged only when it contains no hex digit at all and is exactly
        ' 40 characters long; anything else goes on to hex decoding.
        If Not System.Text.RegularExpressions.Regex.IsMatch(sSerialOrigin, "[a-fA-F0-9]") AndAlso sSerialOrigin.Length = 40 Then
            Return sSerialOrigin
        End If

        Try

            Dim sbTitleImsi As New System.Text.StringBuilder
            ' Each two-character hex pair becomes one character, so "4241" gives "BA", and
            ' SwapSerial then turns that into "AB". A non-hex pair makes Short.Parse throw, and an
            ' odd input length makes Substring throw. An odd number of pairs makes SwapSerial
            ' index past the end. All three cases land in the Catch, which returns the
            ' space-stripped input.
            For i As Integer = 0 To sSerialOrigin.Length - 1 Step 2
                sbTitleImsi.Append(Chr(Short.Parse(sSerialOrigin.Substring(i, 2), Globalization.NumberStyles.AllowHexSpecifier)))
            Next

            Return SwapSerial(sbTitleImsi.ToString).Replace(" ", "")

        Catch ex As Exception
            Return sSerialOrigin
        End Try

    End Function

    ''' <summary>
    ''' Performs the same neighbour swap as SwapChars, but its loop runs to Length - 1, so it needs
    ''' an even length; with an odd length, index + 1 reaches past the end and throws.
    ''' </summary>
    Private Function SwapSerial(ByVal Serial As String) As String

        Dim Chars() As Char = CType(Serial, Char())
        Dim Value As Char

        For index As Integer = 0 To Serial.Length - 1 Step 2
            Value = Chars(index)
            Chars(index) = Chars(index + 1)
            Chars(index + 1) = Value
        Next

        Return New String(Chars)

    End Function

    ''' <summary>
    ''' Only DiskNumber is compared, and List.Sort is not stable, so entries with equal numbers end
    ''' up in no defined order.
    ''' </summary>
    Private Class HddInfoSorter
        Implements IComparer(Of HDDInfo)

        Public Function Compare(ByVal x As HDDInfo, ByVal y As HDDInfo) As Integer _
            Implements Generic.IComparer(Of HDDInfo).Compare
            Dim Result As Integer = x.DiskNumber.CompareTo(y.DiskNumber)
            Return Result
        End Function
    End Class
End Class
End Namespace
