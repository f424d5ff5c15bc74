' Builds a machine-bound registration request, checks a returned registration code, and keeps
' license records as encrypted binary values under LocalMachine registry keys. Disk, volume,
' processor and network identifiers are read once through lazily cached shared properties.
' RequestSerial interleaves them with a random time string and encrypts the result, and CalcSerial
' decrypts a reply into a day count and unique key. GetRegInfo reads two mirrored records and
' requires them to agree with each other, with the current machine and with the date limits; on
' any mismatch DeleteReg rewrites both with status Off, stores a timestamp and reason, and the
' records are read again. Every cipher call uses the shared CK and CS values, so those fields must
' be initialised before anything else runs.
Imports System.Text
Imports System.Windows
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Windows.Forms
Imports cytalia.Common.Windows
Imports Microsoft.Win32.Registry
Imports Microsoft.Win32
Imports System.IO

Namespace Admin.Security
    Friend Class Lander

        ''' <summary>
        ''' Separator of the plaintext record lines that pfGetRegInfo splits. AddCountRegInfo and
        ''' DeleteReg write the literal "|" instead of this constant, so changing it alone would
        ''' stop existing records from parsing.
        ''' </summary>
        Private Const Sep As String = "|"

#Region "속성"

        ''' <summary>
        ''' CheckDateLimit allows days up to StartDate + MaxRegDays - 1, counting the start day as
        ''' day 1. With 500, the last allowed day is 499 days after StartDate.
        ''' </summary>
        Public Const MaxRegDays As Integer = 500
        ''' <summary>
        ''' Written as the second field of every record by AppendStringUniqueKeyAndVersioin.
        ''' RegInfo.GetRegInfo skips field index 1, so this value plays no part when a record is
        ''' read.
        ''' </summary>
        Public Const RegVersion As String = "20210820"

#Region "라이브러리 패치"
        ''' <summary>
        ''' RequestSerial takes the bit count as its own ProgramBit parameter and writes that value,
        ''' not this constant, at the start of the request.
        ''' </summary>
        Public Const ProgramBit As Integer = 64
#End Region

#End Region

#Region "내부정보"

        ''' <summary>
        ''' CK and CS are the two secrets passed to every Cryptography20210330 Encrypt and Decrypt
        ''' call in this class. Each is produced once from a digit string by SolEncrypt in decode
        ''' mode. Shared initialisers run in declaration order, so both exist before the fields
        ''' below use them.
        ''' </summary>
        Private Shared CK As String = SolEncrypt("353104117250100111111111115500111000010", False)
        Private Shared CS As String = SolEncrypt("110809811800000000005554544554", False)

        ''' <summary>
        ''' DeleteReg does nothing unless it is passed exactly this value. GetRegInfo and
        ''' RegCheckSystemDateByExecuteFileDate supply it when they revoke a record.
        ''' </summary>
        Public Shared GoodSign As String = SolEncrypt("052700147179412044834560010111101001100000000055191011929901555543633", False)
        ''' <summary>
        ''' CalcSerial shows this text whenever a code fails to match or to decrypt. It depends on
        ''' CK and CS, which works only because they are declared above it.
        ''' </summary>
        Private Shared MessageCertificationError As String = Cryptography20210330.Decrypt("", CK, CS)
        ''' <summary>
        ''' Registry value names that GetUserInfo reads from record key 1.
        ''' </summary>
        Private Shared RegNameCompany As String = SolEncrypt("277192701000111011556101912", False)
        Private Shared RegNameUser As String = SolEncrypt("865514000111458101", False)


#End Region

#Region "캐시"

        Private Shared _HardSerial As String
        ''' <summary>
        ''' Computed on first read and kept for the life of the process. An empty result is not
        ''' cached, so each later read retries the lookup. The value is stored in records and
        ''' compared in pfGetRegInfo, so it must come out the same on every run.
        ''' </summary>
        Private Shared ReadOnly Property HardSerial() As String
            Get
                If _HardSerial Is Nothing OrElse _HardSerial.Length = 0 Then
                    _HardSerial = GetHardSerialAtOSDrive()
                End If
                Return _HardSerial
            End Get
        End Property

        Private Shared _OsSerial As String
        ''' <summary>
        ''' Same lazy caching as HardSerial. Holds the volume serial of drive C:.
        ''' </summary>
        Private Shared ReadOnly Property OsSerial() As String
            Get
                If _OsSerial Is Nothing OrElse _OsSerial.Length = 0 Then
                    _OsSerial = GetWindowVolumeSerial()
                End If
                Return _OsSerial
            End Get
        End Property


        Private Shared _CpuId As String
        ''' <summary>
        ''' Same lazy caching. Holds the first processor's ProcessorId, or an empty string when WMI
        ''' fails.
        ''' </summary>
        Private Shared ReadOnly Property CpuId() As String
            Get
                If _CpuId Is Nothing OrElse _CpuId.Length = 0 Then
                    _CpuId = GetCPUID()
                End If
                Return _CpuId
            End Get
        End Property

        Private Shared _MacAddress As String
        ''' <summary>
        ''' Same lazy caching. RequestSerial qualifies it as Lander.MacAddress because a local
        ''' variable there has the same name.
        ''' </summary>
        Private Shared ReadOnly Property MacAddress() As String
            Get
                If _MacAddress Is Nothing OrElse _MacAddress.Length = 0 Then
                    _MacAddress = GetMacAddress()
                End If
                Return _MacAddress
            End Get
        End Property

#End Region

#Region "함수"

#Region "Hard"

#Region "HddSerial"
        ''' <summary>
        ''' Tries three sources in turn: the HDD helper's direct read, its WMI read, then "OS" plus
        ''' the C: volume serial. If both HDD reads are blank and the volume serial is "ABCD1234",
        ''' the result is "OSABCD1234". If that lookup fails too, the result is just "OS". Blankness
        ''' is tested on the trimmed value, but the untrimmed value is returned.
        ''' </summary>
        Private Shared Function GetHardSerialAtOSDrive() As String
            Dim HDD As New Common.Util.HDD
            Dim HardSerial As String = HDD.GetHDDSerialByOSDrive
            If HardSerial.Trim.Length = 0 Then
                HardSerial = HDD.GetHDDSerialByWMIOSDrive
            End If
            If HardSerial.Trim.Length = 0 Then
                HardSerial = GetHardSerialErrorThenOSVolumeSerial()
            End If
            Return HardSerial
        End Function

        Private Shared Function GetHardSerialErrorThenOSVolumeSerial() As String
            ' The "OS" prefix keeps a volume-based value from equalling a real disk serial.
            Return "OS" & GetWindowVolumeSerial()
        End Function

        ''' <summary>
        ''' Queries WMI Win32_LogicalDisk for device C: only. Any WMI or conversion failure is
        ''' swallowed and returns an empty string.
        ''' </summary>
        Private Shared Function GetWindowVolumeSerial() As String
            Try
                Dim disk As New System.Management.ManagementObject("win32_logicaldisk.deviceid=""C:""")
                disk.Get()
                Dim volumeSerial As String = disk("VolumeSerialNumber").ToString
                Return volumeSerial
            Catch ex As Exception
                Return ""
            End Try
        End Function

#End Region

#Region "CpuId"
        ''' <summary>
        ''' Returns ProcessorId of the first Win32_Processor instance the enumeration yields, so
        ''' only one processor is ever reported. No instances or any exception gives an empty
        ''' string.
        ''' </summary>
        Private Shared Function GetCPUID() As String
            Dim mc As System.Management.ManagementClass
            Dim moc As System.Management.ManagementObjectCollection
            Try
                mc = New System.Management.ManagementClass("Win32_Processor")
                moc = mc.GetInstances()
                For Each moContext As System.Management.ManagementObject In moc
                    Return moContext("ProcessorId").ToString
                Next

            Catch
            End Try
            Return ""
        End Function
#End Region

#Region "MacAddress"
        ''' <summary>
        ''' Returns the first interface, in enumeration order, whose Description contains neither
        ''' "Virtual" nor "Pseudo" (case-sensitive) and whose physical address is non-empty. The
        ''' address is the PhysicalAddress text form, hex digits with no separators such as
        ''' "001A2B3C4D5E". Interfaces without an address, such as loopback, are passed over.
        ''' </summary>
        Public Shared Function GetMacAddress() As String

            For Each nic As System.Net.NetworkInformation.NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
                If Not nic.Description.Contains("Virtual") AndAlso Not nic.Description.Contains("Pseudo") Then
                    Dim macAddress = nic.GetPhysicalAddress.ToString()
                    If Not String.IsNullOrEmpty(macAddress) Then Return macAddress
                End If
            Next
            Return String.Empty
        End Function
#End Region

#Region "MainBoard"

        ''' <summary>
        ''' Takes the SerialNumber of the first Win32_BaseBoard object and strips it with
        ''' ConvertSpace. A null serial throws, and that exception, like any other, is caught and
        ''' gives an empty string.
        ''' </summary>
        Private Shared Function GetMainBoardSerial() As String

#Disable Warning BC42016

            Try
                Dim searcher As System.Management.ManagementObjectSearcher = New System.Management.ManagementObjectSearcher("Select * from Win32_BaseBoard")
                For Each MO As System.Management.ManagementObject In searcher.Get
                    Return ConvertSpace(MO("SerialNumber").ToString)
                Next
            Catch ex As Exception
            End Try
            Return ""

#Enable Warning BC42016

        End Function

        Private Shared Function ConvertSpace(ByVal Str As String) As String
            ' Removes hyphens, line breaks, tabs and spaces, so " AB-12 34" followed by CRLF
            ' becomes "AB1234". A null argument throws to the caller.
            Return Str.Replace("-", "").Replace(vbCrLf, "").Replace(vbCr, "").Replace(vbLf, "").Replace(vbTab, "").Replace(" ", "")
        End Function

#End Region

#End Region
#End Region

#Region "송장 확인"

        ''' <summary>
        ''' RegNo must decrypt to three digits of days, then a 16-character unique key, then text
        ''' equal to the decrypted SerialNo. For example, "030" + key + rest gives Days 30 when rest
        ''' matches. A mismatch or any exception (text too short, non-numeric days, decrypt failure)
        ''' shows a message box and returns Info with Days 0 and UniqueKey Nothing, so callers must
        ''' test those fields.
        ''' </summary>
        Public Shared Function CalcSerial(ByVal SerialNo As String, ByVal RegNo As String) As CalcSerialInfo

            Dim Info As New CalcSerialInfo

            Try

                Dim Line As String

                Line = Cryptography20210330.Decrypt(RegNo, CK, CS)
                ' CInt of the first three characters, so "030" becomes 30 and values run from 0 to
                ' 999.
                Dim Days As Integer = CInt(Line.Substring(0, 3))
                Line = Line.Remove(0, 3)
                Dim UniqueKey As String = Line.Substring(0, 16)
                Line = Line.Remove(0, 16)
                Dim SerialNoCheck As String = Line

                If Cryptography20210330.Decrypt(SerialNo, CK, CS) = SerialNoCheck Then
                    Info.Days = Days
                    Info.UniqueKey = UniqueKey
                    Return Info
                Else
                    MessageBox.Show(MessageCertificationError, Application.ProductName)
                    Return Info
                End If
            Catch
                MessageBox.Show(MessageCertificationError, Application.ProductName)
                Return Info
            End Try

        End Function

#End Region

#Region "인증번호 생성 함수"
        ''' <summary>
        ''' Result of CalcSerial. Its default state (Days 0, UniqueKey Nothing) is also the failure
        ''' result.
        ''' </summary>
        Structure CalcSerialInfo
            Dim UniqueKey As String
            Dim Days As Integer
        End Structure
#End Region

#Region "인증번호 생성"

        ''' <summary>
        ''' The numeric value is the registry value name for the records ("0" or "1") and the second
        ''' field of a request. It also selects which executable is dated.
        ''' </summary>
        Public Enum ProgramKind
            SolNe = 0
            SolSan = 1
        End Enum

        ''' <summary>
        ''' The request text is ProgramBit, the kind digit, the program build stamp, three two-digit
        ''' lengths (hard serial, MAC, unique key), the three-character OS version and a bitness
        ''' flag, followed by the interleaved identifier characters. The total length is prefixed as
        ''' three digits before encryption. Any exception, such as a missing executable, returns
        ''' False. GetLongDate may already be filled by then, and GetSerial is left unchanged.
        ''' </summary>
        Public Shared Function RequestSerial(ByVal ProgramKind As ProgramKind, ByVal ProgramBit As Integer, ByRef GetSerial As String, ByRef GetLongDate As String) As Boolean

            Try
                Dim HardSerialRequest As String
                '소프트웨어일련번호: 하드디스크 사용


                Dim SecondRandom As String
                Dim UniqueKey As String
                Dim MacAddress As String
                Dim OSVersions As String
                Dim OS64Bit As Integer
                Dim ProgramFile As String
                Dim ProgramDateTime As String
                Dim InsertDateTimeIndax As Integer


                '두번째 랜덤 문자열
                '초시분, 초분시, 시초분, 시분초, 분시초, 분초시 중 하나 사용
                SecondRandom = ""
                Randomize()
                ' Rnd returns a value in [0,1), so 6 * Rnd() + 1 lies in [1,7) and Int gives 1 to
                ' 6. Each value picks one ordering of hour, minute and second, so SecondRandom is
                ' always six digits.
                InsertDateTimeIndax = Int((6 * Rnd()) + 1)
                Select Case InsertDateTimeIndax
                    Case 1 '시분초순
                        SecondRandom = Format(Now, "HHmmss")
                    Case 2 '시초분순
                        SecondRandom = Format(Now, "HHssmm")
                    Case 3 '분시초순
                        SecondRandom = Format(Now, "mmHHss")
                    Case 4 '분초시순
                        SecondRandom = Format(Now, "mmssHH")
                    Case 5 '초시분순
                        SecondRandom = Format(Now, "ssHHmm")
                    Case 6 '초분시순
                        SecondRandom = Format(Now, "ssmmHH")
                End Select
                ' Human-readable stamp in the current culture's long date and long time formats,
                ' returned to the caller separately from the encrypted request. It is set before
                ' the steps that can throw.
                GetLongDate = Format(Today, "LONG DATE") & " " & Format(Now, "LONG TIME")
                '하드디스크일련번호
                '맥어드레스
                HardSerialRequest = HardSerial
                MacAddress = Lander.MacAddress
                UniqueKey = GetUniqueKey() '암호화 하지마세요
                OSVersions = GetOSVersions()
                '64Bit 여부
                OS64Bit = If(Misc.Is64BitOperatingSystem, 1, 0)
                ProgramFile = GetSolProgramFileName(ProgramKind)
                ProgramDateTime = GetSolProgramDateTimeStr(ProgramFile)
                ' An empty stamp means the executable is missing or its Comments hold no second
                ' word. Throwing here turns that into a False return.
                If ProgramDateTime.Length = 0 Then Throw New Exception("인증할 " & ProgramFile & " 파일이 없습니다")

                Dim SB As New StringBuilder
                SB.Append(ProgramBit)
                SB.Append(CInt(ProgramKind))
                '프로그램빌드날짜
                SB.Append(ProgramDateTime)
                ' Each length is written as two digits so the receiver can split the interleaved
                ' part back apart. A length above 99 would take three digits and shift every later
                ' field.
                SB.Append(Format(HardSerialRequest.Length, "00"))
                SB.Append(Format(MacAddress.Length, "00"))
                SB.Append(Format(UniqueKey.Length, "00"))
                'Windows 버전
                SB.Append(OSVersions)
                SB.Append(OS64Bit.ToString())
                ' Each pass appends the character at index from UniqueKey, HardSerial,
                ' SecondRandom and MacAddress in that order, skipping strings already exhausted.
                ' The loop stops after a pass in which all four have run out. For UniqueKey "AB",
                ' HardSerial "XYZ", SecondRandom "123456" and an empty MAC, the output is
                ' "AX1BY2Z3456".
                Dim index As Integer = -1
                Dim TerminateUniqueKey As Boolean
                Dim TerminateSecondRandom As Boolean
                Dim TerminateHDDSerial As Boolean
                Dim TerminateMacAddress As Boolean
                Do
                    index = index + 1
                    If UniqueKey.Length > index Then
                        SB.Append((UniqueKey(index)))
                    Else
                        TerminateUniqueKey = True
                    End If

                    If HardSerialRequest.Length > index Then
                        SB.Append((HardSerialRequest(index)))
                    Else
                        TerminateHDDSerial = True
                    End If
                    If SecondRandom.Length > index Then
                        SB.Append((SecondRandom(index)))
                    Else
                        TerminateSecondRandom = True
                    End If
                    If MacAddress.Length > index Then
                        SB.Append((MacAddress(index)))
                    Else
                        TerminateMacAddress = True
                    End If

                Loop While TerminateUniqueKey = False OrElse _
                    TerminateHDDSerial = False OrElse _
                    TerminateSecondRandom = False OrElse _
                    TerminateMacAddress = False

                GetSerial = SB.ToString
                Dim SerialLength As Integer = GetSerial.Length
                ' Prefixes the plaintext length as at least three digits; 87 characters gives
                ' "087".
                GetSerial = String.Format("{0:000}", SerialLength) & GetSerial

                GetSerial = Cryptography20210330.Encrypt(GetSerial, CK, CS)

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Takes the second space-separated word of the executable's version Comments, removes its
        ''' dots and appends "00". Comments "Build 1234.56.78" give "1234567800". A missing file, a
        ''' missing word or any exception gives an empty string, which RequestSerial treats as
        ''' fatal.
        ''' </summary>
        Public Shared Function GetSolProgramDateTimeStr(ByVal File As String) As String
            If File.Length = 0 Then Return String.Empty

            If IO.File.Exists(File) = False Then
                Return String.Empty
            End If
            Dim D As String

            Try
                D = GetExeCommentsDate(FileVersionInfo.GetVersionInfo(File).Comments)
                If D.Length = 0 Then Return String.Empty

                D = D.Replace(".", "")
                D = D & "00"
                Return D
            Catch
                Return String.Empty
            End Try

        End Function

        ''' <summary>
        ''' Reads the same word as year, month and day at fixed offsets 0–3, 5–6 and 8–9, so the
        ''' separator characters at 4 and 7 are ignored. Any parse failure or invalid date returns
        ''' Nothing, which for Date is the default minimum date.
        ''' </summary>
        Public Shared Function GetSolProgramCommentsDate(ByVal File As String) As Date
            If File.Length = 0 Then Return Nothing

            If IO.File.Exists(File) = False Then
                Return Nothing
            End If
            Try
                Dim Comment As String = GetExeCommentsDate(FileVersionInfo.GetVersionInfo(File).Comments)
                Dim Y As Integer = Integer.Parse(Comment.Substring(0, 4))
                Dim M As Integer = Integer.Parse(Comment.Substring(5, 2))
                Dim D As Integer = Integer.Parse(Comment.Substring(8, 2))
                Dim Result As Date = New Date(Y, M, D)
                Return Result
            Catch
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Returns the raw second word of Comments without reformatting, or an empty string on a
        ''' missing file or error.
        ''' </summary>
        Public Shared Function GetSolProgramCommentsPartDateTime(ByVal File As String) As String
            If File.Length = 0 Then Return String.Empty

            If IO.File.Exists(File) = False Then
                Return String.Empty
            End If

            Try
                Dim Result As String = GetExeCommentsDate(FileVersionInfo.GetVersionInfo(File).Comments)
                Return Result
            Catch
                Return String.Empty
            End Try

        End Function

        Private Shared Function GetExeCommentsDate(ByVal Comments As String) As String
            Try
                ' Split on a single space keeps empty entries, so a double space after the first
                ' word makes the result empty. Fewer than two words throws and is turned into an
                ' empty string.
                Dim StrSplit As String() = Split(Comments, " ")
                Return StrSplit(1)
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function


        ''' <summary>
        ''' Looks first beside the running application, then under a fixed folder in Program Files.
        ''' The second path is returned whether or not it exists, so callers such as
        ''' GetSolProgramDateTimeStr must check existence themselves. An unknown kind returns an
        ''' empty string.
        ''' </summary>
        Public Shared Function GetSolProgramFileName(ByVal ProgramKind As ProgramKind) As String

            Dim FileName As String

            Select Case ProgramKind
                Case Lander.ProgramKind.SolNe
                    FileName = "솔내역2012"
                Case Lander.ProgramKind.SolSan
                    FileName = "솔산출2012"
                Case Else
                    Return ""
            End Select

            Dim AppPath As String

            AppPath = My.Application.Info.DirectoryPath & "\" & FileName & ".exe"

            If IO.File.Exists(AppPath) Then
                Return AppPath
            End If

            ' In a 32-bit process on 64-bit Windows, SpecialFolder.ProgramFiles resolves to the
            ' x86 Program Files folder.
            AppPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\솔2012\" & FileName & ".exe"
            If IO.File.Exists(AppPath) Then
            End If
            Return AppPath
        End Function

#End Region

#Region "인증번호 분석후 확인"

        ''' <summary>
        ''' Reads company and user names from record key 1, opened read-only. A missing key makes
        ''' OpenSubKey return Nothing and the GetValue call throw, which yields an empty UserInfo.
        ''' The keys are closed only on the success path.
        ''' </summary>
        Public Shared Function GetUserInfo() As UserInfo
            Try
                Dim ParentKey As RegistryKey = OpenParentKey(False)
                Dim RegKey As RegistryKey = OpenKey1(ParentKey, False)
                Dim Info As UserInfo

                Info.Company = RegKey.GetValue(RegNameCompany, "")
                Info.User = RegKey.GetValue(RegNameUser, "")

                RegKey.Close()
                ParentKey.Close()

                Return Info
            Catch ex As Exception
                Return New UserInfo With {.Company = String.Empty, .User = String.Empty}
            End Try
        End Function
        Public Structure UserInfo
            Public Company As String
            Public User As String
        End Structure


        Public Shared Function GetUniqueKey() As String

            Try
                ' The stored value is binary. It is turned back into Base64 text because Decrypt
                ' works on the same text form that the writers decoded to bytes. A missing value
                ' or key, or any decrypt error, gives an empty string.
                Dim UK As String = Cryptography20210330.Decrypt(System.Convert.ToBase64String(CType(OpenUniqueKey(OpenParentKey(False)).GetValue(Cryptography20210330.Decrypt("", CK, CS), New Byte() {}), Byte())), CK, CS)
                Return UK
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

        Public Shared Function GetOutOn(ByVal RegOn As Boolean, ByVal RegOff As String) As String
            ' Encrypts RegOn's "True" or "False" text twice: first with RegOff and CS as secrets,
            ' then with CK and CS.
            Return Cryptography20210330.Encrypt(Cryptography20210330.Encrypt(RegOn.ToString(), RegOff, CS), CK, CS)
        End Function

        ''' <summary>
        ''' If the first read is flagged MustDelete, DeleteReg writes both records as Off, and the
        ''' second read normally takes the Off branch with no fault message. The first read's reason
        ''' then survives only in the registry, where GetDelMessage can fetch it.
        ''' </summary>
        Public Shared Function GetRegInfo(ByVal ProgramKind As Lander.ProgramKind) As RegResult

            Dim Result As RegResult

            Result = pfGetRegInfo(ProgramKind)
            If Result.MustDelete Then
                DeleteReg(ProgramKind, GoodSign, Result.FaultMessage)
                Result = pfGetRegInfo(ProgramKind)
            End If
            Return Result

        End Function

        ''' <summary>
        ''' Decodes both mirrored records and validates them. The outcome is a RegResult holding
        ''' record 2 with no message, or one flagged MustDelete carrying whatever fields matched so
        ''' far plus a reason. Every Exit Try at this outer level jumps to the failure return at the
        ''' end of the method.
        ''' </summary>
        Private Shared Function pfGetRegInfo(ByVal ProgramKind As Lander.ProgramKind) As RegResult

            Dim FaultMsg As String = String.Empty
            Dim Result1, Result2, GetRegResult As RegInfo
            Dim ParentKey As RegistryKey
            Dim UniqueKey As String
            Dim SubKey As String

            GetRegResult = New RegInfo()
            GetRegResult.ProgramKind = ProgramKind
            Try
                UniqueKey = GetUniqueKey()
                GetRegResult.UniqueKey = UniqueKey
                SubKey = Convert.ToString(CInt(ProgramKind))
                ParentKey = OpenParentKey(False)
                Try
                    ParentKey = OpenParentKey(False)
                Catch
                    FaultMsg = "Parent 키 오류"
                End Try
                If FaultMsg.Length > 0 Then Exit Try

                Dim Bytes1() As Byte
                Dim Bytes2() As Byte
                Dim Reg1 As String
                Dim Reg2 As String


                Result1 = New RegInfo
                Result2 = New RegInfo
                ' An Exit Try inside this inner block leaves only the inner block, so reading
                ' record 2 still runs afterwards with FaultMsg set. A missing or failed record 1
                ' leaves Result1 at its defaults, whose RegOn is Off.
                Try
                    Bytes1 = CType(OpenKey1(ParentKey, False).GetValue(SubKey, New Byte() {}), Byte())
                    If Bytes1 Is Nothing OrElse Bytes1.Length = 0 Then
                        FaultMsg = "1번 키 없음"
                        Exit Try
                    End If
                    Reg1 = Cryptography20210330.Decrypt(Convert.ToBase64String(Bytes1), CK, CS)
                    ' The decrypted text's first character must tag the slot ("1" for this key).
                    ' The first two characters are then dropped before the rest is split into
                    ' fields.
                    If Reg1.Substring(0, 1) <> "1" Then
                        FaultMsg = "1번 키 변조"
                        Exit Try
                    End If
                    If Reg1.Length > 1 Then
                        Reg1 = Reg1.Remove(0, 2)
                    End If
                    Result1 = RegInfo.GetRegInfo(Reg1.Split(Sep))
                Catch
                    FaultMsg = "1번 키 오류"
                End Try

                Try
                    ' Mirror of the record 1 read, with slot tag "2". A failure here overwrites
                    ' any earlier FaultMsg.
                    Bytes2 = CType(OpenKey2(ParentKey, False).GetValue(SubKey, New Byte() {}), Byte())
                    If Bytes2 Is Nothing OrElse Bytes2.Length = 0 Then
                        FaultMsg = "2번 키 없음"
                        Exit Try
                    End If
                    Reg2 = Cryptography20210330.Decrypt(Convert.ToBase64String(Bytes2), CK, CS)
                    If Reg2.Substring(0, 1) <> "2" Then
                        FaultMsg = "2번 키 변조"
                        Exit Try
                    End If
                    If Reg2.Length > 1 Then
                        Reg2 = Reg2.Remove(0, 2)
                    End If
                    Result2 = RegInfo.GetRegInfo(Reg2.Split(Sep))
                Catch
                    FaultMsg = "2번 키 오류"
                End Try
                Dim OSVersions As String
                OSVersions = GetOSVersions()
                Dim OSBit As String = If(Misc.Is64BitOperatingSystem, "1", "0")

                ' Checked only when at least one record carries a unique key. Both must then equal
                ' each other and the key currently stored in the registry.
                If Result1.UniqueKey.Length > 0 OrElse Result2.UniqueKey.Length > 0 Then
                    If UniqueKey <> Result1.UniqueKey OrElse Result1.UniqueKey <> Result2.UniqueKey Then Exit Try
                End If

                ' Record 1 marked Off is reported as a plain result, holding record 2, without
                ' MustDelete. This is how a revoked or absent registration comes back. It also
                ' means a missing record 1 ends here.
                If Result1.RegOn = RegStatus.Off Then
                    Return New RegResult(Result2, String.Empty)
                End If

                ' Delete status comes from RegInfo.GetRegInfo when a line does not have the
                ' 12-field layout.
                If Result1.RegOn = RegStatus.Delete Then
                    FaultMsg = "이전 인증"
                    Exit Try
                End If


                '기간, 횟수
                FaultMsg = CheckDateLimit(Result2)
                If FaultMsg.Length > 0 Then Exit Try


                ' Record 2 must match the requested kind and the machine's current OS version
                ' string, bitness and cached disk serial.
                If Result2.ProgramKind <> ProgramKind Then Exit Try
                If Result2.OSVersion <> OSVersions Then Exit Try
                If Result2.OSBit <> OSBit Then Exit Try
                If Result2.HardSerial <> HardSerial Then Exit Try

                ' The two records must agree field by field. Each field is copied into
                ' GetRegResult only after it matches, so a failure partway carries just the
                ' validated fields into the MustDelete result.
                If Result1.ProgramKind <> Result2.ProgramKind Then Exit Try
                GetRegResult.ProgramKind = Result2.ProgramKind
                If Result1.OSVersion <> Result2.OSVersion Then Exit Try
                GetRegResult.OSVersion = Result2.OSVersion
                If Result1.OSBit <> Result2.OSBit Then Exit Try
                GetRegResult.OSBit = Result2.OSBit
                If Result1.HardSerial <> Result2.HardSerial Then Exit Try
                GetRegResult.HardSerial = Result2.HardSerial
                If Result1.SecondSerial <> Result2.SecondSerial Then Exit Try
                GetRegResult.SecondSerial = Result2.SecondSerial

                If Result1.StartDate <> Result2.StartDate Then Exit Try
                GetRegResult.StartDate = Result2.StartDate
                If Result1.EndDate <> Result2.EndDate Then Exit Try
                GetRegResult.EndDate = Result2.EndDate

                If Result1.Count <> Result2.Count Then Exit Try
                GetRegResult.Count = Result2.Count
                If Result1.CountLimit <> Result2.CountLimit Then Exit Try
                GetRegResult.CountLimit = Result2.CountLimit
                GetRegResult.RegOn = Result2.RegOn

                Return New RegResult(Result2, String.Empty)

            Catch ex As Exception
                ' Line breaks are removed because this text becomes the stored and displayed
                ' revoke reason.
                FaultMsg = "인증 키 오류: " & ex.Message.Replace(vbCr, String.Empty).Replace(vbLf, String.Empty)
            End Try
            ' Covers the Exit Try paths that set no message, such as the key or field mismatches
            ' above.
            If FaultMsg.Length = 0 Then FaultMsg = "인증 확인 오류"
            ' MustDelete asks GetRegInfo to revoke. AddCountRegInfo and DeleteReg call this method
            ' directly and ignore the flag.
            Return New RegResult(GetRegResult, FaultMsg) With {.MustDelete = True}

        End Function

        ''' <summary>
        ''' Returns an empty string when the record is usable, otherwise the first failing reason.
        ''' Checks run in this order: automatic time sync, start date, end date, use count, and the
        ''' MaxRegDays window. Dates are compared as yyyyMMdd numbers through Val, so an empty date
        ''' counts as 0.
        ''' </summary>
        Private Shared Function CheckDateLimit(ByVal RegInfo As RegInfo) As String

            ' An exception from IsAutoDateTimeSync is not caught here. It reaches pfGetRegInfo's
            ' outer handler and becomes a key-error reason.
            If IsAutoDateTimeSync() = False Then
                Return "날짜 및 시간: 자동으로 시간 설정 옵션 꺼짐"
            End If

            Dim TodayString As String = Format(Today, "yyyyMMdd")
            If Val(TodayString) < Val(RegInfo.StartDate) Then Return "시작일 이전"

            If Val(TodayString) > Val(RegInfo.EndDate) Then Return "종료일 만료"

            ' Uses strict greater-than, so with CountLimit 10 a Count of 10 still passes and 11
            ' fails.
            If RegInfo.Count > RegInfo.CountLimit Then Return "사용횟수 만료"

            Dim StartDate As String
            Dim T As Date

            StartDate = RegInfo.StartDate
            ' StartDate must hold at least eight digits here. A shorter or non-numeric value
            ' throws into the caller's handler.
            T = New Date(Int32.Parse(StartDate.Substring(0, 4)), Int32.Parse(StartDate.Substring(4, 2)), Int32.Parse(StartDate.Substring(6, 2)))

            Dim OverDate As String = Format(T.AddDays(MaxRegDays - 1), "yyyyMMdd")

            If Val(TodayString) > Val(OverDate) Then
                Return CStr(MaxRegDays) & "일 초과"
            End If

            Return String.Empty

        End Function

        ''' <summary>
        ''' Returns the decrypted yyyyMMddHHmmss stamp that DeleteReg stored in key 2 for this kind.
        ''' A missing value, missing key or any error gives an empty string.
        ''' </summary>
        Public Shared Function GetDelDateTime(ByVal ProgramKind As ProgramKind) As String
            Try
                Dim RegKey As RegistryKey = OpenKey2(OpenParentKey(False), False)
                Dim SubKey As String = Convert.ToString(CInt(ProgramKind))
                Dim DeleteDateTimeKey As String = Cryptography20210330.Decrypt("", CK, CS) & SubKey
                Dim GetNow As String = Cryptography20210330.Encrypt(String.Format("{0:yyyyMMddHHmmss}", Now), CK, CS)
                Dim RegVal As String = RegKey.GetValue(DeleteDateTimeKey, String.Empty)
                If RegVal.Length = 0 Then Return String.Empty
                Return Cryptography20210330.Decrypt(RegVal, CK, CS)
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

        Public Shared Function GetDelMessage(ByVal ProgramKind As ProgramKind) As String
            Try
                Dim RegKey As RegistryKey = OpenKey2(OpenParentKey(False), False)
                Dim SubKey As String = Convert.ToString(CInt(ProgramKind))
                ' The reason is stored under "m" plus the kind number, for example "m0" for kind
                ' 0.
                Dim DeleteMessageKey As String = "m" & SubKey
                Dim RegVal As String = RegKey.GetValue(DeleteMessageKey, String.Empty)
                If RegVal.Length = 0 Then Return String.Empty
                Return Cryptography20210330.Decrypt(RegVal, CK, CS)
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function


#Region "서브"
        ''' <summary>
        ''' Each Open/Create helper decodes its subkey name with CK and CS at call time. OpenSubKey
        ''' returns Nothing for an absent key, and callers reach that as an exception inside their
        ''' own Try blocks.
        ''' </summary>
        Private Shared Function OpenKey1(ByVal ParentKey As RegistryKey, ByVal Write As Boolean) As RegistryKey
            Dim Key1 As String

            Key1 = Cryptography20210330.Decrypt("", CK, CS)
            Return ParentKey.OpenSubKey(Key1, Write)

        End Function
        Private Shared Function CreateKey1(ByVal ParentKey As RegistryKey) As RegistryKey
            Dim Key1 As String = Cryptography20210330.Decrypt("", CK, CS)
            Return ParentKey.CreateSubKey(Key1)
        End Function
        Private Shared Function OpenKey2(ByVal ParentKey As RegistryKey, ByVal Write As Boolean) As RegistryKey
            Dim Key2 As String = Cryptography20210330.Decrypt("", CK, CS)
            Return ParentKey.OpenSubKey(Key2, Write)
        End Function
        Private Shared Function CreateKey2(ByVal ParentKey As RegistryKey) As RegistryKey
            Dim Key2 As String = Cryptography20210330.Decrypt("", CK, CS)
            Return ParentKey.CreateSubKey(Key2)
        End Function
        Private Shared Function OpenUniqueKey(ByVal ParentKey As RegistryKey) As RegistryKey
            Dim Key3 As String = Cryptography20210330.Decrypt("", CK, CS)
            Return ParentKey.OpenSubKey(Key3, False)
        End Function
        Private Shared Function CreateUniqueKey(ByVal ParentKey As RegistryKey) As RegistryKey
            Dim Key3 As String = Cryptography20210330.Decrypt("", CK, CS)
            Return ParentKey.CreateSubKey(Key3)
        End Function

        ''' <summary>
        ''' Records live under HKEY_LOCAL_MACHINE, so the writable opens in the writers generally
        ''' need administrative rights. On 64-bit Windows a 32-bit process sees the redirected
        ''' registry view.
        ''' </summary>
        Private Shared Function OpenParentKey(ByVal Write As Boolean) As RegistryKey
            Dim ParentKey As String = Cryptography20210330.Decrypt("", CK, CS)
            Return LocalMachine.OpenSubKey(ParentKey, Write)
        End Function

#End Region

        ''' <summary>
        ''' Re-reads through pfGetRegInfo, so no revoke happens here. Only status Off returns False
        ''' early. Otherwise Count is raised by one and both records are rewritten with status "1",
        ''' whatever status was read. The subkeys are opened writable even though the parent handle
        ''' is read-only. Any failure, including Base64 conversion of the cipher text, returns
        ''' False.
        ''' </summary>
        Public Shared Function AddCountRegInfo(ByVal ProgramKind As ProgramKind) As Boolean

            Dim RegInfo As RegInfo = pfGetRegInfo(ProgramKind).RegInfo


            If RegInfo.RegOn = RegStatus.Off Then
                Return False
            End If

            Try
                Dim ParentKey As RegistryKey = OpenParentKey(False)
                Dim RegKey1 As RegistryKey = OpenKey1(ParentKey, True)
                Dim RegKey2 As RegistryKey = OpenKey2(ParentKey, True)

                RegInfo.Count += 1

                Dim SubKey As String = Convert.ToString(CInt(ProgramKind))
                Dim ValueName As String = SubKey
                Dim SB As New StringBuilder

                AppendStringUniqueKeyAndVersioin(SB, RegInfo.UniqueKey)
                SB.Append("|")
                SB.Append("1")
                SB.Append("|")
                SB.Append(SubKey)
                SB.Append("|")
                SB.Append(RegInfo.OSVersion)
                SB.Append("|")
                SB.Append(RegInfo.OSBit)
                SB.Append("|")
                SB.Append(RegInfo.HardSerial)
                SB.Append("|")
                SB.Append(RegInfo.SecondSerial)
                SB.Append("|")
                SB.Append(RegInfo.StartDate)
                SB.Append("|")
                SB.Append(RegInfo.EndDate)
                SB.Append("|")
                SB.Append(RegInfo.Count)
                SB.Append("|")
                SB.Append(RegInfo.CountLimit)
                Dim RegLine As String = SB.ToString
                ' Each slot's plaintext gets its own resource prefix before encryption. The cipher
                ' text is decoded from Base64 to bytes and stored as REG_BINARY, and pfGetRegInfo
                ' reverses that with ToBase64String.
                Dim RegLine1 As String = Cryptography20210330.Encrypt(My.Resources.kjhgr89hjfadk & RegLine, CK, CS)
                Dim RegLine2 As String = Cryptography20210330.Encrypt(My.Resources.kjkjnkvnfa7 & RegLine, CK, CS)
                Dim RegLine3 As String = Cryptography20210330.Encrypt(My.Resources.kjzzzjklfdjsaklf & RegLine, CK, CS)
                Dim Bytes1 As Byte() = Convert.FromBase64String(RegLine1)
                Dim Bytes2 As Byte() = Convert.FromBase64String(RegLine2)
                Dim Bytes3 As Byte() = Convert.FromBase64String(RegLine3)
                RegKey1.SetValue(ValueName, Bytes1, RegistryValueKind.Binary)
                RegKey2.SetValue(ValueName, Bytes2, RegistryValueKind.Binary)

                Return True
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Writes record fields 0 and 1, the unique key and RegVersion, which RegInfo.GetRegInfo
        ''' expects at those positions.
        ''' </summary>
        Private Shared Sub AppendStringUniqueKeyAndVersioin(ByVal SB As StringBuilder, ByVal UniqueKey As String)
            SB.Append(UniqueKey)
            SB.Append("|")
            SB.Append(RegVersion)
        End Sub

        ''' <summary>
        ''' Requires GoodSign. It re-reads the record, sets it Off, rewrites both slots, then stores
        ''' an encrypted timestamp and the encrypted reason in key 2 and calls CertFileTrick.Delete.
        ''' When the read failed, only the fields validated so far are filled, so the rewritten
        ''' record may hold defaults. An exception returns False after any writes already made.
        ''' </summary>
        Public Shared Function DeleteReg(ByVal ProgramKind As Lander.ProgramKind, ByVal Sign As String, ByVal FaultMessage As String) As Boolean

            If Sign <> GoodSign Then Return False

            Dim RegInfo As RegInfo = pfGetRegInfo(ProgramKind).RegInfo
            RegInfo.RegOn = RegStatus.Off

            Try
                Dim ParentKey As RegistryKey = OpenParentKey(False)
                Dim RegKey1 As RegistryKey = OpenKey1(ParentKey, True)
                Dim RegKey2 As RegistryKey = OpenKey2(ParentKey, True)

                ' The value name comes from the record's ProgramKind, not from the parameter.
                ' CertFileTrick.Delete receives the parameter.
                Dim SubKey As String = CStr(CInt(RegInfo.ProgramKind))
                Dim ValueName As String = SubKey

                Dim SB As New StringBuilder
                AppendStringUniqueKeyAndVersioin(SB, RegInfo.UniqueKey)
                SB.Append("|")
                SB.Append(CInt(RegInfo.RegOn))
                SB.Append("|")
                SB.Append(CInt(RegInfo.ProgramKind))
                SB.Append("|")
                SB.Append(RegInfo.OSVersion)
                SB.Append("|")
                SB.Append(RegInfo.OSBit)
                SB.Append("|")
                SB.Append(RegInfo.HardSerial)
                SB.Append("|")
                SB.Append(RegInfo.SecondSerial)
                SB.Append("|")
                SB.Append(RegInfo.StartDate)
                SB.Append("|")
                SB.Append(RegInfo.EndDate)
                SB.Append("|")
                SB.Append(RegInfo.Count)
                SB.Append("|")
                SB.Append(RegInfo.CountLimit)
                Dim RegLine As String = SB.ToString

                Dim RegLine1 As String = Cryptography20210330.Encrypt(My.Resources.kjhgr89hjfadk & RegLine, CK, CS)
                Dim RegLine2 As String = Cryptography20210330.Encrypt(My.Resources.kjkjnkvnfa7 & RegLine, CK, CS)
                Dim Bytes1 As Byte() = Convert.FromBase64String(RegLine1)
                Dim Bytes2 As Byte() = Convert.FromBase64String(RegLine2)

                RegKey1.SetValue(ValueName, Bytes1, RegistryValueKind.Binary)
                RegKey2.SetValue(ValueName, Bytes2, RegistryValueKind.Binary)

                Dim SubTime As String
                Dim CryptTime As String

                SubTime = Cryptography20210330.Decrypt("", CK, CS) & CStr(CInt(RegInfo.ProgramKind))
                CryptTime = Cryptography20210330.Encrypt(String.Format("{0:yyyyMMddHHmmss}", Now), CK, CS)
                RegKey2.SetValue(SubTime, CryptTime, RegistryValueKind.String)

                Dim MessageKey As String = "m" & CStr(CInt(RegInfo.ProgramKind))
                Dim CryptMessag As String = Cryptography20210330.Encrypt(FaultMessage, CK, CS)

                RegKey2.SetValue(MessageKey, CryptMessag, RegistryValueKind.String)

                CertFileTrick.Delete(ProgramKind)

            Catch ex As Exception
                Return False
            End Try

            Return True
        End Function

#End Region

#Region "숫자/문자 암호화 함수"
        ''' <summary>
        ''' Encoding prefixes the current two-digit second and writes each character as a
        ''' three-digit Asc code. It then regroups digits by position mod 3 (0, 1, 2 order).
        ''' Encoding "A" at second 07 gives codes "048055065", regrouped to "855"+"000"+"456".
        ''' Decoding splits the text into thirds, interleaves them as second, third, first to
        ''' restore "048055065", converts each triple with Chr and drops the first two characters.
        ''' Blank input or any error gives an empty string.
        ''' </summary>
        Public Shared Function SolEncrypt(ByVal SourceText As String, ByVal Encrypt_Bool As Boolean) As String
            Dim Asc_String As String
            Dim i As Integer
            Dim Result_String As String
            Dim Iki_String As String
            Dim Uc_String As String
            Dim Dort_String As String
            Result_String = ""
            Iki_String = ""
            Uc_String = ""
            Dort_String = ""
            Try
                If Encrypt_Bool Then
                    Asc_String = Format(TimeOfDay, "ss") & SourceText
                    If Len(Trim(Asc_String)) = 0 Then
                        SolEncrypt = ""
                    Else
                        For i = 1 To Len(Asc_String)
                            Result_String = Result_String & Format(Asc(Mid(Asc_String, i, 1)), "000")
                        Next
                        For i = 1 To Len(Result_String)
                            Select Case i Mod 3
                                Case 0
                                    Iki_String = Iki_String & Mid(Result_String, i, 1)
                                Case 1
                                    Uc_String = Uc_String & Mid(Result_String, i, 1)
                                Case 2
                                    Dort_String = Dort_String & Mid(Result_String, i, 1)
                            End Select
                        Next i
                        Result_String = Iki_String & Uc_String & Dort_String
                        SolEncrypt = Result_String
                    End If
                    'Geri çevirici
                Else
                    Asc_String = SourceText
                    If Len(Trim(Asc_String)) = 0 Then
                        SolEncrypt = ""
                    Else
                        ' Len / 3 is a floating division converted to an integer, so the text
                        ' length must be a multiple of three, as the encoder produces.
                        Iki_String = Left(Asc_String, Len(Asc_String) / 3)
                        Uc_String = Mid(Asc_String, Len(Asc_String) / 3 + 1, Len(Asc_String) / 3)
                        Dort_String = Right(Asc_String, Len(Asc_String) / 3)

                        For i = 1 To Len(Iki_String)
                            Result_String = Result_String & Mid(Uc_String, i, 1)
                            Result_String = Result_String & Mid(Dort_String, i, 1)
                            Result_String = Result_String & Mid(Iki_String, i, 1)
                        Next
                        Asc_String = ""
                        For i = 1 To Len(Result_String) Step 3
                            Asc_String = Asc_String & Chr(Convert.ToInt32(Mid(Result_String, i, 3)))
                        Next i
                        Asc_String = Mid(Asc_String, 3, Len(Asc_String))
                        SolEncrypt = Asc_String
                    End If
                End If
            Catch
                SolEncrypt = ""
                Exit Function
            End Try
        End Function
#End Region

#Region "날짜 및 시간 확인"

        Public Shared Function IsAutoDateTimeSync() As Boolean
            '// ============================================================== //
            '// Function :  인터넷 시간 자동 동기화 설정 확인                  //
            '// Return   :  True : 자동으로 시간설정 옵션 켜져  False : 꺼져    //
            '// Argument :  없음                                               //
            '// ============================================================== //
            Dim hr As RegistryKey
            ' LocalMachine is opened without write access. CStr of a missing Type value is an
            ' empty string, which counts as synchronised. A missing key leaves xr as Nothing and
            ' throws to the caller.
            Dim xr As RegistryKey
            Dim Value As Boolean

            hr = Microsoft.Win32.Registry.LocalMachine
            xr = hr.OpenSubKey("SYSTEM\CurrentControlSet\Services\W32Time\Parameters")
            Value = Not CStr(xr.GetValue("Type")).Equals("NoSync", StringComparison.CurrentCultureIgnoreCase)
            hr.Close()
            xr.Close()

            Return Value
        End Function

#End Region

        ''' <summary>
        ''' Revokes the record when the executable's last write date is more than one day after
        ''' today, which means the system date is behind the file. A file dated tomorrow passes, and
        ''' one dated two days ahead triggers DeleteReg.
        ''' </summary>
        Public Shared Sub RegCheckSystemDateByExecuteFileDate(ByVal ProgramKind As ProgramKind, ByVal ExecuteFile As String)
            Dim FileWriteDate As Date = IO.File.GetLastWriteTime(ExecuteFile).Date

            If Today.AddDays(1) < FileWriteDate Then
                DeleteReg(ProgramKind, GoodSign, "시스템 날짜 오류: '" & System.IO.Path.GetFileName(ExecuteFile) & "' 이전 날짜")
            End If

        End Sub


        ''' <summary>
        ''' True only when ProgramDate lies strictly between the two fixed bounds. A date equal to
        ''' either bound returns False.
        ''' </summary>
        Public Shared Function IsProblemExeDate(ByVal ProgramDate As Date) As Boolean

            Dim LowDate As New Date(2021, 5, 24)
            Dim HightDate As New Date(2021, 8, 31)
            Return LowDate < ProgramDate And HightDate > ProgramDate

        End Function

        ''' <summary>
        ''' Windows 10.0 with build 21996 or later is reported as 11.0. The result is a two-digit
        ''' major plus the minor digits, so 6.1 gives "061", 10.0 gives "100" and 11.0 gives "110".
        ''' The string is stored in records and compared on every read, so changing this mapping
        ''' invalidates existing records.
        ''' </summary>
        Private Shared Function GetOSVersions() As String
            'Win 11 문제로 인해서

            Dim _OSVersion As Version
            Dim OSVersion As Version

            _OSVersion = Common.Windows.Info.OSVersion
            If _OSVersion.Major = 10 AndAlso _OSVersion.Minor = 0 AndAlso _OSVersion.Build >= 21996 Then
                OSVersion = New Version(11, 0)
            Else
                OSVersion = _OSVersion
            End If
            Return Format(OSVersion.Major, "00") & Format(OSVersion.Minor, "0")
        End Function


#Region "인증 자료"
        ''' <summary>
        ''' MustDelete is set only by pfGetRegInfo's failure return.
        ''' </summary>
        Public Class RegResult
            Public RegInfo As RegInfo
            Public FaultMessage As String
            Public MustDelete As Boolean
            Public Sub New(ByVal RegInfo As RegInfo, ByVal FaultMessage As String)
                Me.RegInfo = RegInfo
                Me.FaultMessage = FaultMessage
            End Sub
        End Class

        ''' <summary>
        ''' A reference type, so a RegResult returned with Result2 shares that object. A new
        ''' instance has RegOn Off (0), empty strings and zero counts.
        ''' </summary>
        Public Class RegInfo
            Public UniqueKey As String = ""

            Private _RegOn As RegStatus
            Public Property RegOn() As RegStatus
                Get
                    Return _RegOn
                End Get
                Set(ByVal value As RegStatus)
                    _RegOn = value
                End Set
            End Property


            Public ProgramKind As ProgramKind
            Public OSVersion As String = ""
            Public OSBit As Integer
            Public HardSerial As String = ""
            Public SecondSerial As String = ""
            Public StartDate As String = ""
            Public EndDate As String = ""
            Public Count As Integer
            Public CountLimit As Integer
            Public RleaseDateTime As DateTime

            ''' <summary>
            ''' Nothing gives a default record. Twelve fields are read with the status at index 2.
            ''' Eleven fields lack the status, so every later field sits one position earlier, and
            ''' the record is marked Delete. Any other count keeps only the unique key and marks
            ''' Delete. Index 1 is never read. A non-numeric field makes CInt throw to the caller.
            ''' </summary>
            Public Shared Function GetRegInfo(ByVal Regs As String()) As RegInfo

                Dim RegInfo As New RegInfo

                Select Case If(Regs Is Nothing, False, True)
                    Case False
                        Return RegInfo
                    Case True
                End Select

                Select Case Regs.Length
                    Case 11
                        RegInfo.UniqueKey = Regs(0)
                        RegInfo.RegOn = RegStatus.Delete
                        RegInfo.ProgramKind = CInt(Regs(2))
                        RegInfo.OSVersion = Regs(3)
                        RegInfo.OSBit = CInt(Regs(4))
                        RegInfo.HardSerial = Regs(5)
                        RegInfo.SecondSerial = Regs(6)
                        RegInfo.StartDate = Regs(7)
                        RegInfo.EndDate = Regs(8)
                        RegInfo.Count = CInt(Regs(9))
                        RegInfo.CountLimit = CInt(Regs(10))

                        Return RegInfo
                    Case 12
                        RegInfo.UniqueKey = Regs(0)
                        RegInfo.RegOn = CInt(Regs(2))
                        RegInfo.ProgramKind = CInt(Regs(3))
                        RegInfo.OSVersion = Regs(4)
                        RegInfo.OSBit = CInt(Regs(5))
                        RegInfo.HardSerial = Regs(6)
                        RegInfo.SecondSerial = Regs(7)
                        RegInfo.StartDate = Regs(8)
                        RegInfo.EndDate = Regs(9)
                        RegInfo.Count = CInt(Regs(10))
                        RegInfo.CountLimit = CInt(Regs(11))

                        Return RegInfo
                    Case Else
                        RegInfo.UniqueKey = Regs(0)
                        RegInfo.RegOn = RegStatus.Delete
                        Return RegInfo
                End Select

            End Function
        End Class
        ''' <summary>
        ''' Delete marks lines that do not parse into the 12-field layout, and pfGetRegInfo treats
        ''' it in record 1 as a fault. Off is the default and the status that DeleteReg writes.
        ''' </summary>
        Public Enum RegStatus
            Delete = -1
            Off = 0
            [On] = 1
        End Enum

#End Region


    End Class
End Namespace
