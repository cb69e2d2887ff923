Imports System.Net
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Net.NetworkInformation
Imports Microsoft.Win32
Imports System.Management
Imports System.Collections.ObjectModel
Imports System.Text.RegularExpressions
Imports System.Net.Sockets

''' <summary>
''' Enforces licensing from an encrypted license file. GetGeneralPermission finds and decrypts it
''' with decryptFile, which fills the shared module fields: network IDs, dates, permission level,
''' seat counts and volume ID. It then checks the date window, binds the license to a network
''' adapter address or the volume serial number, and rejects machines that carry a marker file.
''' Get_GUI_Permission and Get_Solver_Permission run that shared check and then cap concurrent seats
''' by counting running processes with the matching name. RequestLicense and GetNetAdapterAddresses
''' format this machine's adapter addresses and volume serial, and FreeLicensing sends an ID to a
''' web endpoint and sets free_license_permission from the first character of the reply. Checks
''' report failure by throwing, and most failure paths reset license_Permission to zero.
''' </summary>
Public Module GlbLicense
    Public Const PerMissIon_ As Short = 1

    Public EvaluatioN As Byte
    ''' <summary>
    ''' Expiry date read from the license; GetGeneralPermission requires it to be at or after the
    ''' current time.
    ''' </summary>
    Public dTime_end As DateTime
    ''' <summary>
    ''' Start date read from the license, already moved back 24 hours by decryptFile; the license is
    ''' rejected while this value is still later than now.
    ''' </summary>
    Public dTime_start As DateTime
    ''' <summary>
    ''' Space-separated list of hyphenated hex adapter addresses from the license, e.g.
    ''' "00-1A-2B-3C-4D-5E 00-1A-2B-3C-4D-5F"; a match on any one local adapter satisfies the
    ''' binding.
    ''' </summary>
    Public netID As String
    ''' <summary>
    ''' Volume serial the license is bound to, without its leading "Z" marker; empty when the
    ''' license carries no volume binding.
    ''' </summary>
    Public diskSerialID As String
    ''' <summary>
    ''' Permission level from the license; failed checks set it to zero and FreeLicensing sets it to
    ''' 10 on a paid reply.
    ''' </summary>
    Public license_Permission As Short = 0
    ''' <summary>
    ''' Outcome of the online free-license check; stays Offline until FreeLicensing receives a reply
    ''' it recognizes.
    ''' </summary>
    Public free_license_permission As FreeLicenseEnum = FreeLicenseEnum.Offline
    ''' <summary>
    ''' Seat limits from the license, compared against counts of running processes by the
    ''' All_..._Licenses_Used functions.
    ''' </summary>
    Private numGUILicenses, numSolverLicenses As Integer

    '=============================== THIS STARTS THE ACTUAL LICENSE/DECRYPTION CODE ============================================
    'RijndaelAlg is the variable that requires the key and the IV bytes, 
    'you will need to save these arrays and pass them to the final program.

    Public RijndaelAlg As Rijndael

    ' Key material placeholders; replace with the real values.
    Private IVBytes() As Byte = {&H0, &H0, &H0, &H0, _
                           &H0, &H0, &H0, &H0, _
                           &H0, &H0, &H0, &H0, _
                           &H0, &H0, &H0, &H0}

    ''' <summary>
    ''' 32-byte key passed with IVBytes to CreateDecryptor in decryptFile; its length selects a
    ''' 256-bit key, and the 16-byte IV matches the 128-bit block. Both must equal the values used
    ''' to encrypt lic.lic, or decryption fails.
    ''' </summary>
    Private psswdBytes() As Byte = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                           &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                           &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                           &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0 _
                           }

    ''' <summary>
    ''' Win32 ANSI volume query; the serial comes back through the ByRef Integer, and the name
    ''' buffers must be preallocated strings whose lengths are passed with them.
    ''' </summary>
    Private Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Integer) As Integer


    ''' <summary>
    ''' Runs the shared license checks, then the GUI seat check. Returns the failure message, or an
    ''' empty string when the GUI may run fully, so callers test for "" rather than catching.
    ''' </summary>
    Public Function Get_GUI_Permission() As String
        Try
            GetGeneralPermission()

            If GUI_Has_Permission() = False Then
                license_Permission = 0
                Throw New Exception(numGUILicenses & " instance(s) of ELBEVEL are already running. Entering Demo mode")
            End If

        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function


    ''' <summary>
    ''' Opens the default mail handler by shell-executing a mailto URI; UseShellExecute must be True
    ''' because the file name is a URI, not an executable. Dispose only releases the process handle
    ''' and does not wait for the mail client.
    ''' </summary>
    Public Sub SendEmail(ByVal body As String)
        Dim emailTo As New StringBuilder
        emailTo.Append("mailto:info@vendor.example")

        emailTo.Append("?subject=ELBEVEL License Request")

        emailTo.Append("&body=" & body)
        Dim sendMailProcess As New Process
        sendMailProcess.StartInfo.FileName = emailTo.ToString
        sendMailProcess.StartInfo.UseShellExecute = True
        sendMailProcess.StartInfo.RedirectStandardOutput = False
        sendMailProcess.Start()
        sendMailProcess.Dispose()
    End Sub

    ''' <summary>
    ''' Same sequence as Get_GUI_Permission but for the solver seat limit. It reports failures in a
    ''' message box instead of returning them, and a seat-limit failure here does not clear
    ''' license_Permission.
    ''' </summary>
    Public Sub Get_Solver_Permission()
        Try
            GetGeneralPermission()

            If Solver_Has_Permission() = False Then
                Throw New Exception(numSolverLicenses & " instance(s) of ELBEVEL are already running")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The file name is joined to the documents path without a separator, so the result is a file
    ''' inside that folder only when GetDocumentsPath ends in one.
    ''' </summary>
    Public Function GetLicenseFileLocation() As String
        Dim docpath As String = GlbUtility.GetDocumentsPath()
        Dim licenseLocation As String = docpath & "lic.lic"
        Return licenseLocation
    End Function
    ''' <summary>
    ''' Shared checks, each of which throws on failure: find the file, decrypt it, verify the date
    ''' window, verify the hardware binding, then look for the marker file. decryptFile must run
    ''' first because every later step reads the fields it fills.
    ''' </summary>
    Public Sub GetGeneralPermission()
        Dim licenseLocation As String = GetLicenseFileLocation()
        ' A copy shipped beside the executable is copied to the documents location only when none
        ' exists there; after that the documents copy is used even if the one beside the
        ' executable changes.
        If File.Exists(licenseLocation) = False Then
            Dim altLoc As String = My.Application.Info.DirectoryPath & "\lic.lic"
            If File.Exists(altLoc) Then
                File.Copy(altLoc, licenseLocation)
            End If
        End If

        If File.Exists(licenseLocation) = False Then
            ' The missing-file message includes the RequestLicense text so the user can send this
            ' machine's IDs.
            Throw New Exception("No license file (lic.lic) found in location: " & licenseLocation & vbNewLine & RequestLicense())
        End If

        ' Any decryption or parsing error, such as a wrong key, bad padding or malformed fields,
        ' is reported as an invalid file.
        Try
            decryptFile(licenseLocation)
        Catch ex As Exception
            license_Permission = 0
            Throw New Exception("Invalid license file (lic.lic) in location: " & licenseLocation & vbNewLine & RequestLicense())
        End Try
        ' Passes while the expiry date is at or after now. Otherwise a marker file is written,
        ' unless the product is fully licensed, so later runs also fail at the marker check.
        If TimeAfterNow(dTime_end) Then
        Else
            If Not GlbUtility.Util.isFullyLicensed Then CreateInvalidLicenseFile()
            license_Permission = 0
            Throw New Exception("License has expired. Please contact ELBEVEL for a new license")
        End If
        ' Fails while the shifted start date is still in the future. A license start of tomorrow
        ' at 09:00 is stored as today 09:00, so runs before that time are rejected.
        If TimeAfterNow(dTime_start) Then
            If Not GlbUtility.Util.isFullyLicensed Then CreateInvalidLicenseFile()
            license_Permission = 0
            Throw New Exception("License error #CB4. Please contact ELBEVEL for a full license.")
        End If


        ' Binding succeeds if any listed adapter address matches or the volume serial matches. The
        ' else branch is reached only with an empty or non-matching diskSerialID, so its inner
        ' comparison normally fails and the message reports the local volume ID.
        If machineAddressAndIPExist(netID, "203.0.113.58", diskSerialID) Then
        Else
            If diskSerialID = "" Then
                license_Permission = 0
                Throw New Exception("License not registered for this network. Please contact ELBEVEL for a new license")
            Else
                Dim diskID As String = GetIDForNonNetworkComputer()
                If diskID = diskSerialID Then
                Else
                    license_Permission = 0
                    Throw New Exception("License not registered for this disk volume ID < " & diskID & " >. Please contact ELBEVEL for a new license")
                End If
            End If
        End If

        ' The marker file written by CreateInvalidLicenseFile blocks use unless
        ' GlbUtility.Util.isFullyLicensed; errors while checking for it are ignored and treated as
        ' the file being absent.
        If Not GlbUtility.Util.isFullyLicensed Then
            Dim fileExists As Boolean = False
            Try
                If File.Exists("C:\SetupODBx86.txt") Then
                    license_Permission = 0
                    fileExists = True
                End If
            Catch ex As Exception

            End Try

            If fileExists Then Throw New Exception("License error #BF1. Please contact ELBEVEL for a new license")
        End If

    End Sub
    ''' <summary>
    ''' Writes an empty marker file at a fixed path, replacing any existing one. Failures such as
    ''' missing write access are swallowed, in which case the later marker check finds nothing.
    ''' </summary>
    Public Sub CreateInvalidLicenseFile()
        Try
            My.Computer.FileSystem.WriteAllText("C:\SetupODBx86.txt", String.Empty, False)
        Catch ex As Exception

        End Try
    End Sub
    Public Function GUI_Has_Permission() As Boolean
        If All_GUI_Licenses_Used() Then Return False
        Return True
    End Function

    Public Function Solver_Has_Permission() As Boolean
        If All_Solver_Licenses_Used() Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Counts running solver processes by exact process name and adds one for the instance about to
    ''' start: with 2 licenses and 2 running, 3 &gt; 2, so all seats count as used.
    ''' </summary>
    Public Function All_Solver_Licenses_Used() As Boolean
        Dim processes As Process() =
           System.Diagnostics.Process.GetProcesses

        Dim msg As String = ""
        Dim numELBEVELWindows As Integer = 0

        For Each pr As Process In processes
            msg &= pr.ProcessName & vbNewLine
            If pr.ProcessName = "eflo_solver" Then numELBEVELWindows += 1
        Next

        If numELBEVELWindows + 1 > numSolverLicenses Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Unlike the solver check there is no +1, so the count includes the calling GUI process if it
    ''' carries that name: with 2 licenses, a third window sees 3 &gt; 2 and is refused.
    ''' </summary>
    Public Function All_GUI_Licenses_Used() As Boolean
        Dim processes As Process() = System.Diagnostics.Process.GetProcesses
        Dim msg As String = ""

        Dim numELBEVELWindows As Integer = 0
        For Each pr As Process In processes
            msg &= pr.ProcessName & vbNewLine
            If pr.ProcessName = "ELBEVEL" Then numELBEVELWindows += 1
        Next


        If numELBEVELWindows > numGUILicenses Then Return True
        Return False
    End Function
    ''' <summary>
    ''' True when the given time is at or after the current local time, so an expiry equal to now
    ''' still passes.
    ''' </summary>
    Public Function TimeAfterNow(ByVal time_ As DateTime) As Boolean
        Dim currentTime As DateTime = Now
        If time_ >= currentTime Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Serializable pair of a network key and an expiry date; nothing in this module reads or
    ''' writes it.
    ''' </summary>
    <Serializable()> _
    Public Class Permission
        Public NetworkKey As String
        Public DateExpires As DateTime
    End Class

    ''' <summary>
    ''' Holder used by GetDiskSerialID, which fills only Name and SerialNo.
    ''' </summary>
    Public Class HardDrive
        Public Name As String
        Public Model As String
        Public [Type] As String
        Public SerialNo As String
    End Class

    ''' <summary>
    ''' The decrypted text starts with 300 lines that are discarded. After them come, in order:
    ''' adapter list, expiry date, permission level, GUI seats, solver seats, optional start date
    ''' and a volume line. Text-to-date and text-to-number conversions are implicit and throw on
    ''' malformed text, which the caller turns into an invalid-license error.
    ''' </summary>
    Sub decryptFile(ByVal licenseLocation As String)

        Dim dataStreamNew As CryptoStream
        Dim d_dTime1, str2 As String
        Dim dFileNew As FileStream
        Dim licenseStrNew As StreamReader

        Try
            dFileNew = File.Open(licenseLocation, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            Throw New Exception("Make sure the lic.lic License file is in the correct directory and current")
        End Try

        'pass the key and IV created above to start the process
        RijndaelAlg = Rijndael.Create()
        ' Rijndael.Create defaults to CBC mode with PKCS7 padding, so a wrong key usually shows up
        ' as a padding failure while reading.
        dataStreamNew = New CryptoStream(dFileNew, RijndaelAlg.CreateDecryptor(psswdBytes, IVBytes), CryptoStreamMode.Read)

        licenseStrNew = New StreamReader(dataStreamNew)

        ' Skips the 300 leading lines; the loop declares the counter i implicitly.
        For i = 0 To 299
            licenseStrNew.ReadLine()
        Next
        netID = licenseStrNew.ReadLine
        d_dTime1 = licenseStrNew.ReadLine
        dTime_end = d_dTime1

        license_Permission = licenseStrNew.ReadLine

        numGUILicenses = licenseStrNew.ReadLine
        numSolverLicenses = licenseStrNew.ReadLine


        ' A start-date line containing "-" means no start date, so now is kept as the base;
        ' otherwise the line is parsed with CDate in the current culture. In both cases 24 hours
        ' are subtracted, so a missing start date becomes a day before now and always passes the
        ' start check. A parse error is swallowed.
        Try
            Dim dString As String = licenseStrNew.ReadLine
            dTime_start = Now
            If Not dString.Contains("-") Then dTime_start = CDate(dString)

            Dim spn As New System.TimeSpan(24, 0, 0)
            dTime_start = dTime_start.Subtract(spn)
        Catch ex As Exception

        End Try


        ' Only a line beginning with "Z" binds the license to a volume: "Z1A2B-3C4D" gives
        ' "1A2B-3C4D", which must exactly match the format produced by GetVolumeSerialID. Any
        ' other text leaves the binding empty.
        str2 = licenseStrNew.ReadLine
        If str2.StartsWith("Z") Then
            diskSerialID = str2.Substring(1)
        Else
            diskSerialID = ""
        End If
        ' Draining the stream makes the decryptor process the final block, so a padding error in
        ' the last block is raised while this method is still reading.
        licenseStrNew.ReadToEnd()

        licenseStrNew.Close()
        dataStreamNew.Close()
        dFileNew.Close()

    End Sub

    ''' <summary>
    ''' Entries are split on spaces and each entry on "-". Each part is compared, ignoring case,
    ''' with the two-digit hex form of the matching byte of every adapter address. An entry only
    ''' matches an adapter with the same number of bytes, so "00-1a-2b-3c-4d-5e" matches an adapter
    ''' reporting 00 1A 2B 3C 4D 5E. If no adapter matches, a non-empty volume serial is tried
    ''' instead.
    ''' </summary>
    Private Function machineAddressAndIPExist(ByVal macAddress As String, ByVal IPstr As String, ByVal diskSerial As String) As Boolean
        Dim NICs() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()
        Dim nic As NetworkInterface

        Dim validMachineAddresses() As String = macAddress.Split(New Char() {" "c}, System.StringSplitOptions.RemoveEmptyEntries)



        For Each userMacAddress In validMachineAddresses
            For Each nic In NICs
                Dim nic_phyiscalAddress As NetworkInformation.PhysicalAddress = nic.GetPhysicalAddress()
                Dim nic_addressBytes() As Byte = nic_phyiscalAddress.GetAddressBytes()

                Dim userAddressBytes() As String = userMacAddress.Split("-"c)


                If nic_addressBytes.Length = userAddressBytes.Length Then
                    For i = 0 To nic_addressBytes.Length - 1
                        Dim hexValue As String = nic_addressBytes(i).ToString("X2")
                        ' Exit For leaves only the byte loop at the first mismatch; reaching the
                        ' last index with every byte equal returns True at once.
                        If Not hexValue.ToLower = userAddressBytes(i).ToLower Then Exit For
                        If i = nic_addressBytes.Length - 1 Then Return True
                    Next
                End If
            Next
        Next

        If Not diskSerial = "" Then
            Dim id As String = GetIDForNonNetworkComputer()

            If id = diskSerial Then
                Return True
            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' Same volume comparison as the fallback in machineAddressAndIPExist; an empty expected serial
    ''' never matches.
    ''' </summary>
    Function IsDiskSerialValid(ByVal diskSerial As String) As Boolean
        If Not diskSerial = "" Then
            Dim id As String = GetIDForNonNetworkComputer()

            If id = diskSerial Then
                Return True
            Else
                Return False
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the text of the first DNS server address found on any adapter, or "" when no adapter
    ''' lists one.
    ''' </summary>
    Function getMachineAddress() As String
        Dim NICs() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()
        Dim nic As NetworkInterface
        Dim macAddr As String
        For Each nic In NICs
            Dim nic_phyiscalAddress As NetworkInformation.PhysicalAddress = nic.GetPhysicalAddress()
            Dim ipClient As IPInterfaceProperties = nic.GetIPProperties()

            Dim nic_addressBytes() As Byte = nic_phyiscalAddress.GetAddressBytes()

            Dim ipProperties As System.Net.NetworkInformation.IPInterfaceProperties = nic.GetIPProperties()

            Dim dnsAddresses As NetworkInformation.IPAddressCollection = ipProperties.DnsAddresses


            If dnsAddresses.Count > 0 Then
                For Each dnsAdress As Net.IPAddress In dnsAddresses
                    Dim str As String = dnsAdress.ToString()
                    macAddr = dnsAdress.ToString()

                    Return macAddr
                Next
            End If
        Next

        Return ""
    End Function

    Function getFloatPermission() As Boolean

        Dim mySerialPort As New System.IO.Ports.SerialPort("COM1", 9600)
        Try
            mySerialPort.Open()
        Catch ex As Exception

        End Try

        Try
            My.Computer.Ports.OpenSerialPort("COM1")
        Catch exA As Exception

        End Try

        Dim portNames As ReadOnlyCollection(Of String) = My.Computer.Ports.SerialPortNames

        Try
            Dim serialPort2 As System.IO.Ports.SerialPort = My.Computer.Ports.OpenSerialPort(My.Computer.Ports.SerialPortNames(0))
        Catch ex As Exception

        End Try

        Call GetSocket.Main()

        Dim netOpen As Boolean = My.Computer.Network.IsAvailable

        Dim networkOpen As Boolean = False
        networkOpen = My.Computer.Network.Ping("somehost.my.domain")

        Dim readText As New System.Text.StringBuilder

        Using reader As System.IO.Ports.SerialPort = My.Computer.Ports.OpenSerialPort("COM1")
            While True
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then
                    Exit While
                End If
                readText.AppendLine(line)
            End While
        End Using

        My.Computer.Network.UploadFile("c:\File.txt", "http://www.someserver.com/upload.aspx")
        Dim localMachKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\\Acme\\HostKeys")
        Return False
    End Function
    ''' <summary>
    ''' Machine ID for volume-bound licenses; the binding check and RequestLicense both use it, so
    ''' both see the same value.
    ''' </summary>
    Function GetIDForNonNetworkComputer() As String
        Return GetVolumeSerialID()
    End Function
    ''' <summary>
    ''' Queries the volume at the root of GlbUtility.PthGUI, e.g. "C:\", and returns the serial as
    ''' eight uppercase hex digits split in the middle: serial 0x1A2B3C4D gives "1A2B-3C4D".
    ''' Negative Integer values format as their 32-bit two's-complement hex, so the width stays
    ''' eight digits. A zero API result returns "".
    ''' </summary>
    Function GetVolumeSerialID() As String
        Dim lpVolumeSerialNumber, lpMaximumComponentLength, lpFileSystemFlags As Integer
        Dim lpVolumeNameBuffer As String
        Dim lpFileSystemNameBuffer As String
        Dim lpRootPathName As String = GlbUtility.PthGUI.Substring(0, 3)

        lpVolumeNameBuffer = Space(1024)
        lpFileSystemNameBuffer = Space(1024)

        Dim result As Integer = GetVolumeInformation(lpRootPathName, lpVolumeNameBuffer, Len(lpVolumeNameBuffer), lpVolumeSerialNumber,
                                                     lpMaximumComponentLength, lpFileSystemFlags, lpFileSystemNameBuffer, Len(lpFileSystemNameBuffer))
        If Not result = 0 Then

            Dim serialStr As String = lpVolumeSerialNumber.ToString("X8")
            serialStr = serialStr.Insert(4, "-")
            Return serialStr
        Else
            Return ""
        End If

    End Function
    ''' <summary>
    ''' Lists logical disks, then walks the physical media in step with that list by position,
    ''' pairing the nth medium with the nth logical disk. Returns the trimmed uppercase serial of
    ''' the first pair whose disk name starts with the application's drive letter, "None" if that
    ''' medium reports no serial, or "" if nothing matches. If the media run past the disk list
    ''' before a match, the index access throws, and FreeLicensing catches that.
    ''' </summary>
    Function GetDiskSerialID() As String
        Dim searchdisk As New ManagementObjectSearcher("SELECT * FROM Win32_LogicalDisk")

        Dim hds As New List(Of HardDrive)
        For Each disk As ManagementObject In searchdisk.Get
            Dim hd As New HardDrive
            hd.Name = disk("Name").ToString
            hds.Add(hd)
        Next


        searchdisk = New ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia")
        Dim pathLetter As Char = GlbUtility.PthGUI.Chars(0)
        Dim index As Integer = 0

        For Each disk As ManagementObject In searchdisk.Get

            Dim hd As HardDrive = hds(index)
            If hd.Name.StartsWith(pathLetter) Then

                If disk("SerialNumber") Is Nothing Then
                    hd.SerialNo = "None"

                Else
                    hd.SerialNo = disk("SerialNumber").ToString.Trim.ToUpper

                End If
                Return hd.SerialNo
            End If
            index += 1
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Result of the online free-license check; Offline is the starting value, and FreeLicensing
    ''' sets Registered or Paid from its reply.
    ''' </summary>
    Public Enum FreeLicenseEnum As Integer
        Offline = -1
        Unregistered = 0
        Registered = 1
        Paid = 2
    End Enum

    ''' <summary>
    ''' Builds the license request text: one "adapter name - address" line per adapter that has at
    ''' least six address bytes and whose first six bytes are not all zero, then the volume serial.
    ''' Bytes 00 1A 2B 3C 4D 5E give "00-1A-2B-3C-4D-5E" once the trailing hyphen is removed; only
    ''' the first six bytes are used, even for longer addresses.
    ''' </summary>
    Public Function RequestLicense() As String
        Dim network As String = ""
        Dim id As String = ""

        Dim netAdapters() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()
        Dim NicPhysAddress As PhysicalAddress
        Dim nicAddress() As Byte
        Dim nic As NetworkInterface
        Dim validLength As Char() = " "

        For Each nic In netAdapters
            NicPhysAddress = nic.GetPhysicalAddress
            nicAddress = NicPhysAddress.GetAddressBytes
            If nicAddress.Length > 5 Then
                Dim spaceCnt As Integer = 0
                Dim addr As String = ""
                For a = 0 To 5
                    If nicAddress(a) = 0 Then
                        spaceCnt += 1
                    End If
                    Dim addStr As String = nicAddress(a).ToString("X2")
                    addr &= addStr & "-"
                Next

                If spaceCnt < 6 Then
                    addr = addr.Remove(addr.Length - 1, 1)

                    network &= nic.Name & " - " & addr & vbNewLine
                End If
            End If
        Next

        id = GetIDForNonNetworkComputer()

        Return "Please email ELBEVEL (info@vendor.example) with the below information to request a license:" & vbNewLine &
            "Network IDs" & vbNewLine & network & vbNewLine & "Disk Serial ID:" & vbNewLine & id

    End Function

    ''' <summary>
    ''' Code-access demand for connecting to URLs matching the pattern; it throws a security
    ''' exception if not granted, and FreeLicensing handles that like any download failure.
    ''' </summary>
    Public Sub GetDownloadPermission()
        Dim rgx As New Regex("http://www\.vendor\.example/.*")
        Dim p As New System.Net.WebPermission(Net.NetworkAccess.Connect, rgx)
        p.Demand()
    End Sub

    ''' <summary>
    ''' Picks the first adapter address as ID, else the physical-media serial, falling back to the
    ''' computer name only if that lookup throws. It queries the endpoint with a 10-second timeout,
    ''' overwriting the temp file. A reply starting "0" requires registration and ends the process
    ''' if declined; "1" marks registered and shows the license form; "2" marks paid and sets
    ''' license_Permission to 10. A failed download shows the form with the error and leaves the
    ''' reply empty, so no branch runs.
    ''' </summary>
    Sub FreeLicensing(ByVal errMsg As String)

        Dim adapterInfo As String = ""
        Dim compName As String
        Dim ID As String = ""
        Dim netAd As List(Of String) = GetNetAdapterAddresses(adapterInfo)

        If netAd.Count > 0 Then
            ID = netAd(0)
        Else
            Try
                ID = GetDiskSerialID()
            Catch ex As Exception
                ID = My.Computer.Name
            End Try
        End If
        Dim rtnVer As String = ""
        Dim tempFileName As String = My.Computer.FileSystem.GetTempFileName()

        compName = System.Web.HttpUtility.UrlEncode(My.Computer.Name)

        Try
            GetDownloadPermission()
            Dim tstr As String = "http://www.vendor.example/suite/suite_license.php?" &
                "a=" & System.Web.HttpUtility.UrlEncode(ID) & "&n=" & System.Web.HttpUtility.UrlEncode(compName)
            My.Computer.Network.DownloadFile(tstr, tempFileName, "", "", False, 10000, True)
            rtnVer = IO.File.ReadAllText(tempFileName)
        Catch ex As Exception
            Dim license As New frmLicense(errMsg & vbNewLine & vbNewLine & ex.Message)
            license.ShowDialog()
        End Try


        If rtnVer.StartsWith("0") Then
            Dim register As New frmRegistration(ID)

            If Not register.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                MsgBox("Need to register to use ELBEVEL. Exiting.")
                End
            Else
                free_license_permission = FreeLicenseEnum.Registered
            End If
        ElseIf rtnVer.StartsWith("1") Then
            free_license_permission = FreeLicenseEnum.Registered
            Dim license As New frmLicense(errMsg)
            license.ShowDialog()

        ElseIf rtnVer.StartsWith("2") Then
            license_Permission = 10
            free_license_permission = FreeLicenseEnum.Paid
        End If

    End Sub

    ''' <summary>
    ''' Same address filtering and formatting as RequestLicense, returning the addresses in adapter
    ''' order and appending "name - address" lines to str, which is added to rather than reset. Any
    ''' error stops enumeration and returns what was collected so far.
    ''' </summary>
    Public Function GetNetAdapterAddresses(ByRef str As String) As List(Of String)

        Dim ls As New List(Of String)
        Try
            Dim netAdapters() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()
            Dim NicPhysAddress As PhysicalAddress
            Dim nicAddress() As Byte
            Dim nic As NetworkInterface
            Dim validLength As Char() = " "
            For Each nic In netAdapters
                NicPhysAddress = nic.GetPhysicalAddress
                nicAddress = NicPhysAddress.GetAddressBytes
                If nicAddress.Length > 5 Then

                    Dim addr As String = ""
                    Dim spaceCnt As Integer = 0
                    For a = 0 To 5
                        If nicAddress(a) = 0 Then
                            spaceCnt += 1
                        End If
                        Dim addStr As String = nicAddress(a).ToString("X2")
                        addr &= addStr & "-"
                    Next

                    If spaceCnt < 6 Then
                        addr = addr.Remove(addr.Length - 1, 1)
                        ls.Add(addr)
                        str &= nic.Name & " - " & addr & vbNewLine
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        Return ls
    End Function

    ''' <summary>
    ''' Resolves a host, connects on port 80, sends a bare GET request and returns the raw response
    ''' text after a heading line.
    ''' </summary>
    Public Class GetSocket

        ''' <summary>
        ''' Tries the resolved addresses in order and returns the first connected socket.
        ''' Socket.Connect throws when a connection is refused, so a failure on one address leaves
        ''' the method instead of moving to the next. Nothing is returned only when resolution
        ''' yields no addresses.
        ''' </summary>
        Private Shared Function ConnectSocket(ByVal server As String, ByVal port As Integer) As Socket
            Dim s As Socket = Nothing
            Dim hostEntry As IPHostEntry = Nothing

            hostEntry = Dns.GetHostEntry(server)

            For Each address As IPAddress In hostEntry.AddressList
                Dim endPoint As New IPEndPoint(address, port)
                Dim tempSocket As New Socket(endPoint.AddressFamily, SocketType.Stream, ProtocolType.Tcp)

                tempSocket.Connect(endPoint)

                If tempSocket.Connected Then
                    s = tempSocket
                    Exit For
                End If
            Next

            Return s
        End Function

        Private Shared Function SocketSendReceive(ByVal server As String, ByVal port As Integer) As String
            Dim ascii As Encoding = Encoding.ASCII
            Dim bytes As Integer
            Dim bytesReceived(), bytesSent() As Byte
            Dim page As String
            ' "Connection: Close" asks the server to close after responding, and that close is
            ' what ends the receive loop.
            Dim request As String = "GET / HTTP/1.1" & vbCrLf & "Host: " & server & vbCrLf & "Connection: Close" & vbCrLf & vbCrLf

            bytesSent = ascii.GetBytes(request)
            bytesReceived = New Byte(255) {}

            Dim s As Socket = ConnectSocket(server, port)

            If s Is Nothing Then
                Return "Connection failed"
            End If

            s.Send(bytesSent, bytesSent.Length, SocketFlags.None)

            page = "Default HTML page on " & server & ":" & vbCrLf

            ' Reads in 256-byte chunks until Receive returns 0 when the connection closes; each
            ' chunk is decoded as ASCII on its own.
            Do
                bytes = s.Receive(bytesReceived, bytesReceived.Length, SocketFlags.None)
                page = page & Encoding.ASCII.GetString(bytesReceived, 0, bytes)
            Loop While bytes > 0

            Return page
        End Function

        ''' <summary>
        ''' Entry point that takes no arguments; it forwards the process command line, whose first
        ''' element is the executable path.
        ''' </summary>
        Public Shared Sub Main()
            Main(System.Environment.GetCommandLineArgs())
        End Sub

        Private Shared Sub Main(ByVal args() As String)
            Dim host As String
            Dim port As Integer = 80

            ' A single element means only the executable path is present, so the local host name
            ' is used; otherwise the first real argument is the host.
            If args.Length = 1 Then
                host = Dns.GetHostName()
            Else
                host = args(1)
            End If

            Dim result As String = SocketSendReceive(host, port)
            Console.WriteLine(result)
        End Sub
    End Class
End Module
