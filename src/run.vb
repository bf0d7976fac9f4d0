Imports System.Windows.Forms

''' <summary>
''' Licence handling built on module-level state. CheckLicense fills ComputerName, ComputerID and
''' RegFull, and sets isRegistered from whether a registration file exists. RegisterLicense and
''' DetachLicense read those fields, so CheckLicense must run before them. They send GET requests to
''' the server and create or delete the local file according to the reply.
''' </summary>
Module run
    ''' <summary>
    ''' Set by CheckLicense from the file's presence, True after a successful registration and False
    ''' after a successful detach; RegisterLicense stops early while it is True.
    ''' </summary>
    Public isRegistered As Boolean = False
    ' The licence server's address: My.Settings.LicenseServerURL, by default http://licensing.example/
    Private ReadOnly Property ServerURL As String
        Get
            Return My.Settings.LicenseServerURL
        End Get
    End Property
    ''' <summary>
    ''' Tool and Version enter both the registration file's hash and every server query, so changing
    ''' either means an existing registration file is no longer found.
    ''' </summary>
    Public Tool As String = "TS Editor"
    Public Version As String = "3.0"
    Private ComputerName As String = ""
    Private ComputerID As String = ""
    ''' <summary>
    ''' Path.Combine with a single-element array returns that element unchanged, so this is simply a
    ''' folder under the common application data directory.
    ''' </summary>
    Private fileDir As String = System.IO.Path.Combine({Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\TDTR_3_0"})
    ''' <summary>
    ''' Hashed file name plus ".lc"; RegFull is that name inside fileDir. Both stay Nothing until
    ''' CheckLicense gets that far.
    ''' </summary>
    Private RegFile As String
    Private RegFull As String

    Public Sub CheckLicense()
        ' Any exception, e.g. from setting the folder's access rules, is swallowed, leaving
        ' isRegistered at its previous value.
        Try
            ' Turns off the Expect: 100-continue handshake for later web requests made by this
            ' process.
            System.Net.ServicePointManager.Expect100Continue = False
            ComputerName = GetCoputerName()
            ComputerID = GetComputerID()

            ' The four values are concatenated, spaces are removed and the result is hashed, so
            ' the same machine name, volume ID, tool and version always give the same file name.
            RegFile = GetMD5HashData((Tool + Version + ComputerID + ComputerName).ToString().Replace(" ", "")) + ".lc"

            ' When the folder is first created, an allow rule granting AppendData to the "Users"
            ' group is added to its access control list; RegisterLicense repeats this if the
            ' folder is missing.
            If Not System.IO.Directory.Exists(fileDir) Then
                Dim fileDirInfo As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(fileDir)
                Dim fileDirSec As System.Security.AccessControl.DirectorySecurity = fileDirInfo.GetAccessControl()

                Dim fileDirfar As Boolean = False
                Dim accrul As System.Security.AccessControl.AccessRule = New System.Security.AccessControl.FileSystemAccessRule("Users", System.Security.AccessControl.FileSystemRights.AppendData, System.Security.AccessControl.InheritanceFlags.None, System.Security.AccessControl.PropagationFlags.InheritOnly, System.Security.AccessControl.AccessControlType.Allow)
                fileDirSec.ModifyAccessRule(System.Security.AccessControl.AccessControlModification.Add, accrul, fileDirfar)
                fileDirInfo.SetAccessControl(fileDirSec)
            End If

            RegFull = System.IO.Path.Combine(fileDir, RegFile)
            ' Registration is judged only by the file's presence; its content is not read.
            If System.IO.File.Exists(RegFull) Then
                isRegistered = True
            Else
                isRegistered = False
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the reply body is exactly "Online"; a request error shows a message
    ''' box and returns False.
    ''' </summary>
    Public Function CheckServer() As Boolean
        Dim isOnline As Boolean = False
        Try
            Dim urlAddress As String = ServerURL & "/App/Online.aspx"

            Dim wc As System.Net.WebClient = New System.Net.WebClient()
            Dim data As String = wc.DownloadString(urlAddress)

            If data = "Online" Then
                isOnline = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return isOnline
    End Function

    ''' <summary>
    ''' Sends the stored ComputerID and ComputerName, and writes to RegFull, all of which come from
    ''' CheckLicense.
    ''' </summary>
    Public Sub RegisterLicense(ByVal Email As String, ByVal Code As String)
        Try
            If isRegistered = True Then
                MessageBox.Show("This software is registered.", "Registration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim UrlRegist As String
            Dim urlAddress As String = ServerURL
            urlAddress = urlAddress & "/App/Instal.aspx"
            ' Each value is escaped with EscapeUriString and joined as the GUID, Tool, Version,
            ' Email, ComputerID and ComputerName query parameters; the code travels as GUID.
            UrlRegist = "GUID=" & System.Uri.EscapeUriString(Code) & "&" & "Tool=" & System.Uri.EscapeUriString(Tool) & "&" & "Version=" & System.Uri.EscapeUriString(Version) & "&" & "Email=" & System.Uri.EscapeUriString(Email) & "&" & "ComputerID=" & System.Uri.EscapeUriString(ComputerID) & "&" & "ComputerName=" & System.Uri.EscapeUriString(ComputerName)

            Dim wClient As System.Net.WebClient = New System.Net.WebClient()
            Dim rData As String = wClient.DownloadString(urlAddress & "?" & UrlRegist)
            ' A reply containing this heading counts as a server failure, and it is checked before
            ' any other parsing.
            If rData.Contains("<h3>An Error Has Occured</h3>") Then
                MessageBox.Show("Server Error has occured.", "Server Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                ' The reply is read as a status first line and a message second line; a reply with
                ' fewer lines raises an index error, which the Catch below displays.
                Dim datastr() As String = rData.Split(ControlChars.NewLine)
                ' Any first line containing "true", in any letter case, counts as success.
                If datastr(0).ToLower().Contains("true") Then

                    If Not System.IO.Directory.Exists(fileDir) Then
                        Dim fileDirfar As Boolean = False
                        Dim fileDirInfo As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(fileDir)
                        Dim fileDirSec As System.Security.AccessControl.DirectorySecurity = fileDirInfo.GetAccessControl()

                        Dim accrul As System.Security.AccessControl.AccessRule = New System.Security.AccessControl.FileSystemAccessRule("Users", System.Security.AccessControl.FileSystemRights.AppendData, System.Security.AccessControl.InheritanceFlags.None, System.Security.AccessControl.PropagationFlags.InheritOnly, System.Security.AccessControl.AccessControlType.Allow)
                        fileDirSec.ModifyAccessRule(System.Security.AccessControl.AccessControlModification.Add, accrul, fileDirfar)
                        fileDirInfo.SetAccessControl(fileDirSec)
                    End If

                    ' Any previous file is replaced. BinaryWriter stores the escaped code as a
                    ' length-prefixed string.
                    If System.IO.File.Exists(RegFull) Then
                        System.IO.File.Delete(RegFull)
                    End If
                    Dim bw As System.IO.BinaryWriter = New System.IO.BinaryWriter(System.IO.File.Open(RegFull, System.IO.FileMode.Create))
                    bw.Write(System.Uri.EscapeUriString(Code))
                    bw.Close()
                    bw.Dispose()

                    ' Shows the second reply line with its first character dropped.
                    MessageBox.Show(datastr(1).Substring(1), "License registration", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    isRegistered = True
                Else
                    MessageBox.Show(datastr(1).Substring(1), "License registration", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation first; nothing is sent unless the user answers Yes. It uses the
    ''' ComputerID and RegFull set by CheckLicense.
    ''' </summary>
    Public Sub DetachLicense(ByVal Email As String, ByVal Code As String)
        Try
            Dim result As DialogResult
            result = MessageBox.Show("Do you really want to detach installed license from this computer?", "License Detaching", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            If result = System.Windows.Forms.DialogResult.Yes Then
                Dim urlAddress As String = ServerURL
                urlAddress = urlAddress & "/App/Deactivate.aspx"
                Dim str As String = "GUID=" & System.Uri.EscapeUriString(Code) & "&" & "Tool=" & System.Uri.EscapeUriString(Tool) & "&" & "Version=" & System.Uri.EscapeUriString(Version) & "&" & "ComputerID=" & System.Uri.EscapeUriString(ComputerID) & "&"
                Dim wClient As System.Net.WebClient = New System.Net.WebClient()
                Dim rData As String = wClient.DownloadString(urlAddress & "?" & str)
                If rData.Contains("<h3>An Error Has Occured</h3>") Then
                    MessageBox.Show("Server Error has occured.", "Server Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    Dim datastr() As String = rData.Split(ControlChars.NewLine)
                    ' On success the local file is deleted, then the folder if it holds no
                    ' subfolders and no files, and isRegistered becomes False.
                    If datastr(0).ToLower().Contains("true") Then
                        If System.IO.File.Exists(RegFull) Then
                            System.IO.File.Delete(RegFull)
                        End If

                        If System.IO.Directory.GetDirectories(fileDir).Count = 0 And System.IO.Directory.GetFiles(fileDir).Count = 0 Then
                            System.IO.Directory.Delete(fileDir)
                        End If

                        isRegistered = False
                        MessageBox.Show(datastr(1).Substring(1), "License Detaching", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show(datastr(1).Substring(1), "License Detaching", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function GetCoputerName() As String
        Return My.Computer.Name
    End Function

    Private Function GetComputerID() As String
        Try
            ' Takes the drive letter of the application's folder and asks WMI's Win32_LogicalDisk
            ' for that volume's serial number, so the ID follows the volume the program runs from.
            Dim dirPath As String = My.Application.Info.DirectoryPath.ToString()
            Dim drive As String = dirPath.Substring(0, 1)

            Dim disk As New Management.ManagementObject(String.Format("win32_logicaldisk.deviceid=""{0}:""", drive))
            disk.Get()

            Dim diskId As String = disk("VolumeSerialNumber").ToString()

            Return diskId

        Catch ex As Exception
            ' Any failure, e.g. a path with no drive letter, yields this fixed fallback, so all
            ' such machines share the same ID value.
            Return "no_disc_ID"
        End Try
    End Function

    ''' <summary>
    ''' Writes each of the 16 hash bytes as an unpadded decimal number, not hex: byte 5 gives "5"
    ''' and byte 200 gives "200", so the result is 16 to 48 digits long. Text is encoded with
    ''' Encoding.Default, so the bytes hashed depend on that encoding.
    ''' </summary>
    Public Function GetMD5HashData(ByVal data As String) As String
        Try
            Dim md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Dim md5byte() As Byte
            md5byte = md5.ComputeHash(System.Text.Encoding.[Default].GetBytes(data))
            Dim sb As New System.Text.StringBuilder()

            For i As Integer = 0 To md5byte.Length - 1
                sb.Append(md5byte(i).ToString())
            Next i
            Return sb.ToString()
        Catch ex As Exception
            ' After the message the function reaches its end without a Return, so it returns
            ' Nothing.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
End Module
