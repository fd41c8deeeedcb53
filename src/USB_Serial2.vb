Imports System.Management
Imports PriviTra.Module1_h
Imports System.Text
Imports System.Security.Cryptography

Public Class USB_Serial2
    ''' <summary>
    ''' Scans every removable drive except A: and reports whether one matches the key in ser_broj,
    ''' either by its USB serial number or by a volume label equal to one of four truncated MD5
    ''' codes derived from that serial. It returns "KoRiSnIk" on the first match and "KoRiSnIki"
    ''' when no drive matches, so callers must compare the whole string, since one value is a prefix
    ''' of the other.
    ''' </summary>
    Public Shared Function USBinformacija(ser_broj As String) As String
        ' Any runtime error, including the ApplicationException that GetSerialNumber throws for a
        ' non-USBSTOR disk, is skipped and execution continues with the next statement, so this
        ' function never throws to its caller.
        On Error Resume Next
        ' The two offsets are built into the hashed strings, so changing 16 or 3 changes every
        ' expected label; for example, a value of 20 gives isc = 4 and esc = 17.
        Dim isc As Integer = ELNEVO_VERZIJA - 16
        Dim esc As Integer = ELNEVO_VERZIJA - 3
        ' Drives are visited in the order the file system reports them, and the first drive that
        ' matches ends the search.
        For Each drive As System.IO.DriveInfo In My.Computer.FileSystem.Drives
            If drive.DriveType = IO.DriveType.Removable Then
                ' drive.Name has the form "E:\", and trimming leaves "E:", the DeviceID form that
                ' GetSerialNumber passes to Win32_LogicalDisk.
                Dim drivesn As String = drive.Name.TrimEnd("\"c)

                ' Make sure the drive is not A:
                If drivesn = "A:" Then
                    ' Jumps to the label just before Next, which moves on to the following drive.
                    GoTo Preskoci
                End If

                ' Lookup the serial number.
                Dim serial As New USB_Serial2
                ' A new instance is needed only because GetSerialNumber is an instance method; it
                ' holds no state between calls.
                Dim sn As String = serial.GetSerialNumber(drivesn)

                ' Without a semicolon ser_broj is treated as one serial; with one it is treated as
                ' a list of serials.
                If InStr(1, ser_broj, ";") = 0 Then
                    ' A direct match on the hardware serial succeeds before any volume label is
                    ' read.
                    If ser_broj = sn Then
                        Return "KoRiSnIk"
                    End If
                    Dim new_drive As IO.DriveInfo
                    Dim tp As String = drivesn

                    ' Right returns a String here, compared against a Char; a trailing backslash
                    ' is restored so that GetDriveInfo receives a root such as "E:\".
                    If Right(tp, 1) <> "\"c Then
                        tp = String.Concat(tp, "\")
                        new_drive = My.Computer.FileSystem.GetDriveInfo(tp)
                    Else
                        new_drive = My.Computer.FileSystem.GetDriveInfo(tp)
                    End If
                    ' The label is the second way a drive can be accepted: it must equal the first
                    ' ten uppercase hex digits of one of the four hashes below.
                    Dim usb_nazov As String = new_drive.VolumeLabel.ToString

                    ' Every variant starts with the serial plus this fixed suffix, so a label
                    ' computed for one stick's serial does not match on another stick.
                    Dim sn_usb As String = sn & "SALT_PLACEHOLDER"
                    ' The four variants differ only in which "WDcad"/"ISScad" segments, with their
                    ' offset numbers, come before "ElneVo" and ELNEVO_VERZIJA; any one of them is
                    ' accepted.
                    Dim original_elnevo$ = sn_usb & "ElneVo" & ELNEVO_VERZIJA
                    Dim original_wdcad$ = sn_usb & "WDcad" & isc & "ElneVo" & ELNEVO_VERZIJA
                    Dim original_iss_elnevo$ = sn_usb & "ISScad" & esc & "ElneVo" & ELNEVO_VERZIJA
                    Dim original_iss_wdcad$ = sn_usb & "ISScad" & esc & "WDcad" & isc & "ElneVo" & ELNEVO_VERZIJA
                    ' MD5_ returns lowercase hex, so ToUpper is required for the comparison with
                    ' the label, which is compared case-sensitively.
                    Dim hashKod = MD5_(original_elnevo, 10)
                    Dim vracen_md5 As String = hashKod.ToUpper.ToString

                    If vracen_md5 = usb_nazov Then
                        Return "KoRiSnIk"
                    End If

                    hashKod = MD5_(original_wdcad, 10)
                    vracen_md5 = hashKod.ToUpper.ToString

                    If vracen_md5 = usb_nazov Then
                        Return "KoRiSnIk"
                    End If

                    hashKod = MD5_(original_iss_elnevo, 10)
                    vracen_md5 = hashKod.ToUpper.ToString

                    If vracen_md5 = usb_nazov Then
                        Return "KoRiSnIk"
                    End If

                    hashKod = MD5_(original_iss_wdcad, 10)
                    vracen_md5 = hashKod.ToUpper.ToString

                    If vracen_md5 = usb_nazov Then
                        Return "KoRiSnIk"
                    End If
                Else
                    Dim pomocni() As String

                    ' Split on ';' keeps empty entries, so "ABC;DEF" gives two entries (UBound 1)
                    ' and "ABC;" gives "ABC" and an empty string.
                    pomocni = ser_broj.Split(";")
                    ' Each entry is first compared with the drive's serial; the label checks that
                    ' follow use only sn, so they give the same result for every entry.
                    For i = 0 To UBound(pomocni)
                        If pomocni(i) = sn Then
                            Return "KoRiSnIk"
                        End If
                        Dim new_drive As IO.DriveInfo
                        Dim tp As String = drivesn

                        If Right(tp, 1) <> "\"c Then
                            tp = String.Concat(tp, "\")
                            new_drive = My.Computer.FileSystem.GetDriveInfo(tp)
                        Else
                            new_drive = My.Computer.FileSystem.GetDriveInfo(tp)
                        End If
                        Dim usb_nazov As String = new_drive.VolumeLabel.ToString
                        Dim sn_usb As String = sn & "SALT_PLACEHOLDER"
                        Dim original_elnevo$ = sn_usb & "ElneVo" & ELNEVO_VERZIJA
                        Dim original_wdcad$ = sn_usb & "WDcad" & isc & "ElneVo" & ELNEVO_VERZIJA
                        Dim original_iss_elnevo$ = sn_usb & "ISScad" & esc & "ElneVo" & ELNEVO_VERZIJA
                        Dim original_iss_wdcad$ = sn_usb & "ISScad" & esc & "WDcad" & isc & "ElneVo" & ELNEVO_VERZIJA
                        Dim hashKod = MD5_(original_elnevo, 10)
                        Dim vracen_md5 As String = hashKod.ToUpper.ToString

                        If vracen_md5 = usb_nazov Then
                            Return "KoRiSnIk"
                        End If

                        hashKod = MD5_(original_wdcad, 10)
                        vracen_md5 = hashKod.ToUpper.ToString

                        If vracen_md5 = usb_nazov Then
                            Return "KoRiSnIk"
                        End If

                        hashKod = MD5_(original_iss_elnevo, 10)
                        vracen_md5 = hashKod.ToUpper.ToString

                        If vracen_md5 = usb_nazov Then
                            Return "KoRiSnIk"
                        End If

                        hashKod = MD5_(original_iss_wdcad, 10)
                        vracen_md5 = hashKod.ToUpper.ToString

                        If vracen_md5 = usb_nazov Then
                            Return "KoRiSnIk"
                        End If
                    Next
                End If
            End If
' Target of the GoTo above; control falls through to Next whether or not the drive was processed.
Preskoci:
        Next
        ' Reached only when no removable drive matched by serial or by label.
        Return "KoRiSnIki"
    End Function
    ''' <summary>
    ''' Performs the same drive scan and matching as USBinformacija, but returns the value that
    ''' matched: ser_broj itself, the matching list entry, or the volume label when a hash variant
    ''' matched. When nothing matches it returns "KoRiSnIki", and errors are skipped in the same
    ''' way.
    ''' </summary>
    Public Shared Function USBinformacijaReg(ser_broj As String) As String
        On Error Resume Next
        Dim isc As Integer = ELNEVO_VERZIJA - 16
        Dim esc As Integer = ELNEVO_VERZIJA - 3
        For Each drive As System.IO.DriveInfo In My.Computer.FileSystem.Drives
            If drive.DriveType = IO.DriveType.Removable Then
                Dim drivesn As String = drive.Name.TrimEnd("\"c)

                ' Make sure the drive is not A:
                If drivesn = "A:" Then
                    GoTo Preskoci
                End If

                ' Lookup the serial number.
                Dim serial As New USB_Serial2
                Dim sn As String = serial.GetSerialNumber(drivesn)

                If InStr(1, ser_broj, ";") = 0 Then
                    If ser_broj = sn Then
                        ' In single-serial mode the matched serial is the argument itself, so it
                        ' is returned unchanged.
                        USBinformacijaReg = ser_broj
                        Exit Function
                    End If
                    Dim new_drive As IO.DriveInfo
                    Dim tp As String = drivesn

                    If Right(tp, 1) <> "\"c Then
                        tp = String.Concat(tp, "\")
                        new_drive = My.Computer.FileSystem.GetDriveInfo(tp)
                    Else
                        new_drive = My.Computer.FileSystem.GetDriveInfo(tp)
                    End If
                    Dim usb_nazov As String = new_drive.VolumeLabel.ToString

                    Dim sn_usb As String = sn & "SALT_PLACEHOLDER"
                    Dim original_elnevo$ = sn_usb & "ElneVo" & ELNEVO_VERZIJA
                    Dim original_wdcad$ = sn_usb & "WDcad" & isc & "ElneVo" & ELNEVO_VERZIJA
                    Dim original_iss_elnevo$ = sn_usb & "ISScad" & esc & "ElneVo" & ELNEVO_VERZIJA
                    Dim original_iss_wdcad$ = sn_usb & "ISScad" & esc & "WDcad" & isc & "ElneVo" & ELNEVO_VERZIJA
                    Dim hashKod = MD5_(original_elnevo, 10)
                    Dim vracen_md5 As String = hashKod.ToUpper.ToString

                    If vracen_md5 = usb_nazov Then
                        ' On a label match the label is returned, which is the ten-character
                        ' uppercase hash prefix and not the serial.
                        USBinformacijaReg = usb_nazov
                        Exit Function
                    End If

                    hashKod = MD5_(original_wdcad, 10)
                    vracen_md5 = hashKod.ToUpper.ToString

                    If vracen_md5 = usb_nazov Then
                        USBinformacijaReg = usb_nazov
                        Exit Function
                    End If

                    hashKod = MD5_(original_iss_elnevo, 10)
                    vracen_md5 = hashKod.ToUpper.ToString

                    If vracen_md5 = usb_nazov Then
                        USBinformacijaReg = usb_nazov
                        Exit Function
                    End If

                    hashKod = MD5_(original_iss_wdcad, 10)
                    vracen_md5 = hashKod.ToUpper.ToString

                    If vracen_md5 = usb_nazov Then
                        USBinformacijaReg = usb_nazov
                        Exit Function
                    End If
                Else
                    Dim pomocni() As String

                    pomocni = ser_broj.Split(";")
                    For i = 0 To UBound(pomocni)
                        If pomocni(i) = sn Then
                            ' In list mode only the one entry that matched is returned, not the
                            ' whole semicolon-separated string.
                            USBinformacijaReg = pomocni(i)
                            Exit Function
                        End If
                        Dim new_drive As IO.DriveInfo
                        Dim tp As String = drivesn

                        If Right(tp, 1) <> "\"c Then
                            tp = String.Concat(tp, "\")
                            new_drive = My.Computer.FileSystem.GetDriveInfo(tp)
                        Else
                            new_drive = My.Computer.FileSystem.GetDriveInfo(tp)
                        End If
                        Dim usb_nazov As String = new_drive.VolumeLabel.ToString
                        Dim sn_usb As String = sn & "SALT_PLACEHOLDER"
                        Dim original_elnevo$ = sn_usb & "ElneVo" & ELNEVO_VERZIJA
                        Dim original_wdcad$ = sn_usb & "WDcad" & isc & "ElneVo" & ELNEVO_VERZIJA
                        Dim original_iss_elnevo$ = sn_usb & "ISScad" & esc & "ElneVo" & ELNEVO_VERZIJA
                        Dim original_iss_wdcad$ = sn_usb & "ISScad" & esc & "WDcad" & isc & "ElneVo" & ELNEVO_VERZIJA
                        Dim hashKod = MD5_(original_elnevo, 10)
                        Dim vracen_md5 As String = hashKod.ToUpper.ToString

                        If vracen_md5 = usb_nazov Then
                            USBinformacijaReg = usb_nazov
                            Exit Function
                        End If

                        hashKod = MD5_(original_wdcad, 10)
                        vracen_md5 = hashKod.ToUpper.ToString

                        If vracen_md5 = usb_nazov Then
                            USBinformacijaReg = usb_nazov
                            Exit Function
                        End If

                        hashKod = MD5_(original_iss_elnevo, 10)
                        vracen_md5 = hashKod.ToUpper.ToString

                        If vracen_md5 = usb_nazov Then
                            USBinformacijaReg = usb_nazov
                            Exit Function
                        End If

                        hashKod = MD5_(original_iss_wdcad, 10)
                        vracen_md5 = hashKod.ToUpper.ToString

                        If vracen_md5 = usb_nazov Then
                            USBinformacijaReg = usb_nazov
                            Exit Function
                        End If
                    Next
                End If
            End If
Preskoci:
        Next
        ' Assigning the function name sets the return value, just as the Exit Function paths above
        ' do.
        USBinformacijaReg = "KoRiSnIki"
    End Function
    ''' <summary>
    ''' Walks WMI from the logical disk to its partitions, then to the physical disk, then finds
    ''' that disk among all Win32_DiskDrive instances to read its PnPDeviceID. It returns "" when no
    ''' path reaches a disk, and throws ApplicationException when the disk's PnPDeviceID does not
    ''' start with "USBSTOR".
    ''' </summary>
    Public Function GetSerialNumber(ByVal DriveLetter As String) As String
        ' The WMI key uses the "E:" form, so a trailing backslash would give a path that matches
        ' no instance.
        Dim driveLetterName As String = DriveLetter.TrimEnd("\"c)

        ' Get the disk that is labeled with the drive letter.
        Dim diskDrive As New ManagementObject("Win32_LogicalDisk.DeviceID='" & _
            driveLetterName & "'")
        Dim thePartitions As ManagementObjectCollection.ManagementObjectEnumerator = _
            Nothing
        Dim theDrives As ManagementObjectCollection.ManagementObjectEnumerator =
            Nothing
        Dim diskDrivesEnumerator As ManagementObjectCollection.ManagementObjectEnumerator =
            Nothing
        Dim thePartition As ManagementObject
        Dim theDrive As ManagementObject
        Dim model As String
        Dim directive() As String
        Dim serial As String = ""

        Try
            ' A logical disk can map to several partitions; each is followed, and the serial found
            ' last is the one returned.
            thePartitions = diskDrive.GetRelated("Win32_DiskPartition").GetEnumerator()
            While thePartitions.MoveNext()
                thePartition = thePartitions.Current
                Try
                    ' Find the disk drives of the partition.
                    theDrives = thePartition.GetRelated("Win32_DiskDrive").GetEnumerator()
                    While theDrives.MoveNext()
                        theDrive = theDrives.Current

                        Dim diskDrives As New _
                            ManagementClass("Win32_DiskDrive")
                        Try
                            ' The number of instances will be small, so it's
                            ' OK to iterate over all of them.
                            diskDrivesEnumerator = diskDrives.GetInstances().GetEnumerator()

                            ' DeviceID is the value compared to match the related disk with an
                            ' instance from the full list, and PnPDeviceID is then read from that
                            ' matching instance.
                            While diskDrivesEnumerator.MoveNext()
                                Dim diskDrive2 As ManagementObject = diskDrivesEnumerator.Current

                                ' When we find the right disk for the drive,
                                ' get the PnPDeviceID. It should look like:
                                '   USBSTOR\DISK&AMPVEN_XXX&AMPPROD_YYY\12345678&AMP0
                                ' where 12345678 is the Serial Number.
                                If diskDrive2("DeviceID").ToString() = _
                                    theDrive("DeviceID").ToString() Then

                                    model = diskDrive2("PnPDeviceID").ToString()

                                    ' StartsWith is case-sensitive, so only IDs beginning with
                                    ' uppercase "USBSTOR" pass.
                                    If Not model.StartsWith("USBSTOR") Then _
                                        Throw New ApplicationException(DriveLetter & _
                                            " doesn't appear to be USB Device")

                                    ' Detach the serial number.
                                    directive = model.Split("\&".ToCharArray())
                                    ' Splitting on both '\' and '&' makes the serial the
                                    ' second-to-last piece;
                                    ' "USBSTOR\DISK&VEN_XXX&PROD_YYY\12345678&0" splits into six
                                    ' pieces, and index 4 is "12345678".
                                    serial = directive( _
                                        directive.Length - 2)
                                End If
                            End While
                        Finally
                            ' The variable is reassigned on each pass of the outer loops, so this
                            ' Finally disposes the enumerator created in the same pass.
                            If Not (diskDrivesEnumerator Is Nothing) Then diskDrivesEnumerator.Dispose()
                        End Try
                    End While
                Finally
                    If Not (theDrives Is Nothing) Then [theDrives].Dispose()
                End Try
            End While
        Finally
            ' Don't forget to clean up!
            If Not (thePartitions Is Nothing) Then [thePartitions].Dispose()
        End Try

        ' Stays "" if no partition, disk or matching DeviceID was found.
        Return serial
    End Function
    ''' <summary>
    ''' Returns the first broj_slova characters of the lowercase hex MD5 of tekst; the return type
    ''' is not declared, so the string comes back as Object. A full hash is 32 characters, so with
    ''' 10 only the leading 10 are kept, and Left returns the whole hash if broj_slova exceeds 32.
    ''' </summary>
    Public Shared Function MD5_(ByVal tekst As String, ByVal broj_slova As Integer)
        Dim input As String = tekst
        Dim vrati As String
        ' Create a new instance of the MD5 object.
        Using md5Hash As MD5 = MD5.Create()

            ' Call helper function.
            Dim hash As String = GetMd5Hash(md5Hash, input)

            ' Left takes characters from the start of the hex string, so ten characters cover the
            ' first five hash bytes.
            vrati = Microsoft.VisualBasic.Left(hash, broj_slova)
        End Using
        MD5_ = vrati
    End Function
    ''' <summary>
    ''' The text is encoded as UTF-8 before hashing, so non-ASCII characters in the input change the
    ''' bytes and therefore the hash.
    ''' </summary>
    Public Shared Function GetMd5Hash(ByVal md5Hash As MD5, ByVal input As String) As String
        ' Convert the input string to a byte array and compute the hash.
        Dim data As Byte() = md5Hash.ComputeHash(Encoding.UTF8.GetBytes(input))

        ' Create a new Stringbuilder to collect the bytes
        ' and create a string.
        Dim sBuilder As New StringBuilder()

        ' Loop through each byte of the hashed data 
        ' and format each one as a hexadecimal string.
        Dim i As Integer
        For i = 0 To data.Length - 1
            ' The "x2" format gives two lowercase digits per byte with a leading zero, so the 16
            ' MD5 bytes always produce 32 characters.
            sBuilder.Append(data(i).ToString("x2"))
        Next i

        ' Return the hexadecimal string.
        Return (sBuilder.ToString())
    End Function
End Class
