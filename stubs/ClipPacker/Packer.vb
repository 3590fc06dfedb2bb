' Stands in for the outside packer that turns a zip into a self-extracting program (VIPlayer\
' chilkatzipse.exe, a Windows tool that can't be had here). An export with the player
' (GeneralMediaClip.SaveClipWithPlayer) runs it in the folder of the zip:
'
'   chilkatzipse.exe -u <code> -cfg Zip2exeConfig.xml -ea <arguments of the program to run>
'
' It reads the config (Zip2SecureExe: ExeFile, ZipFile, Password, and in SfxConfig SetupExe,
' UnzipDir, DefaultDir, AutoTemp, WaitForSetup, Cleanup, Encryption, KeyLength) and writes ExeFile:
' a copy of itself with the zip, the config (less the password) and the arguments appended.
' With a password the zip is encrypted (AES, the key made from the password). The -u code is read
' and not used. The titles, captions and icon of the config are not used either.
'
' Run as the package, it finds what was appended, asks for the password when there is one,
' unzips into UnzipDir (else a new temporary folder with AutoTemp, else DefaultDir or the current
' folder), runs SetupExe there with the arguments, waits for it with WaitForSetup and removes the
' folder afterwards with Cleanup.
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Text

Public Module Packer

    ' The end of a package: the appended zip's length, the config's length and this mark.
    Private ReadOnly Mark As Byte() = Encoding.ASCII.GetBytes("VIZIPSFX")
    Private Const TrailerLength As Integer = 8 + 4 + 8

    Public Function Main(ByVal args As String()) As Integer
        Try
            Dim self As Byte() = File.ReadAllBytes(Reflection.Assembly.GetExecutingAssembly().Location)
            Dim n As Integer = self.Length
            If n > TrailerLength AndAlso Encoding.ASCII.GetString(self, n - Mark.Length, Mark.Length) = Encoding.ASCII.GetString(Mark) Then Return RunPackage(self)
            Return Pack(self, args)
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function

    ''' <summary>A path of the config: its backslashes are this system's separators.</summary>
    Private Function LocalPath(ByVal strPath As String) As String
        Return strPath.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    Private Function Setting(ByVal cfg As XElement, ByVal strName As String) As String
        Dim el As XElement = cfg.Descendants(strName).FirstOrDefault()
        Return If(el Is Nothing, String.Empty, el.Value.Trim())
    End Function

    Private Function Pack(ByVal self As Byte(), ByVal args As String()) As Integer
        Dim strConfig As String = Nothing, strArguments As String = String.Empty
        For i As Integer = 0 To args.Length - 2
            Select Case args(i).ToLowerInvariant()
                Case "-cfg" : strConfig = args(i + 1)
                Case "-ea" : strArguments = String.Join(" ", args, i + 1, args.Length - i - 1)
            End Select
        Next
        If strConfig Is Nothing Then
            Console.Error.WriteLine("Usage: chilkatzipse -u <code> -cfg <config.xml> [-ea <arguments>]")
            Return 2
        End If
        Dim cfg As XElement = XElement.Load(LocalPath(strConfig))
        Dim zip As Byte() = File.ReadAllBytes(LocalPath(Setting(cfg, "ZipFile")))
        Dim strPassword As String = Setting(cfg, "Password")
        If strPassword.Length > 0 Then
            zip = Crypt(zip, strPassword, CInt(Val(Setting(cfg, "KeyLength"))), True)
            cfg.Element("SfxConfig").SetElementValue("Encryption", "1")
        End If
        cfg.SetElementValue("Password", Nothing)
        cfg.SetElementValue("Arguments", strArguments)
        Dim config As Byte() = Encoding.UTF8.GetBytes(cfg.ToString())
        Dim strExe As String = LocalPath(Setting(cfg, "ExeFile"))
        Using fs As New FileStream(strExe, FileMode.Create, FileAccess.Write), w As New BinaryWriter(fs)
            w.Write(self)
            w.Write(zip)
            w.Write(config)
            w.Write(CLng(zip.Length))
            w.Write(config.Length)
            w.Write(Mark)
        End Using
        Console.WriteLine("Packed " & zip.Length & " bytes into " & strExe)
        Return 0
    End Function

    Private Function RunPackage(ByVal self As Byte()) As Integer
        Dim n As Integer = self.Length
        Dim iConfig As Integer = BitConverter.ToInt32(self, n - Mark.Length - 4)
        Dim iZip As Integer = CInt(BitConverter.ToInt64(self, n - TrailerLength))
        Dim cfg As XElement = XElement.Parse(Encoding.UTF8.GetString(self, n - TrailerLength - iConfig, iConfig))
        Dim zip(iZip - 1) As Byte
        Array.Copy(self, n - TrailerLength - iConfig - iZip, zip, 0, iZip)
        If Setting(cfg, "Encryption") = "1" Then
            Dim strPassword As String = Interaction.InputBox("Password", Setting(cfg, "PwTitle"))
            Try
                zip = Crypt(zip, strPassword, CInt(Val(Setting(cfg, "KeyLength"))), False)
            Catch ex As CryptographicException
                MessageBox.Show("The password is wrong.", Setting(cfg, "PwTitle"))
                Return 1
            End Try
        End If
        Dim strDir As String = LocalPath(Setting(cfg, "UnzipDir"))
        If strDir.Length = 0 AndAlso Setting(cfg, "AutoTemp") = "1" Then strDir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        If strDir.Length = 0 Then strDir = LocalPath(Setting(cfg, "DefaultDir"))
        If strDir.Length = 0 Then strDir = Environment.CurrentDirectory
        Directory.CreateDirectory(strDir)
        Using archive As New ZipArchive(New MemoryStream(zip))
            archive.ExtractToDirectory(strDir)
        End Using
        ' The program to run is named as on a system that ignores the case of names.
        Dim strSetup As String = Directory.GetFiles(strDir).FirstOrDefault(Function(f) String.Equals(Path.GetFileName(f), Setting(cfg, "SetupExe"), StringComparison.OrdinalIgnoreCase))
        If strSetup Is Nothing Then Throw New FileNotFoundException("The package holds no " & Setting(cfg, "SetupExe"))
        Dim psi As New ProcessStartInfo(strSetup, Setting(cfg, "Arguments")) With {.WorkingDirectory = strDir, .UseShellExecute = False}
        Dim p As Process = Process.Start(psi)
        If Setting(cfg, "WaitForSetup") = "1" OrElse Setting(cfg, "Cleanup") = "1" Then p.WaitForExit()
        If Setting(cfg, "Cleanup") = "1" Then Directory.Delete(strDir, True)
        Return 0
    End Function

    ''' <summary>
    ''' AES with a key of iKeyBits made from the password; the salt and IV go in front of what is
    ''' encrypted.
    ''' </summary>
    Private Function Crypt(ByVal data As Byte(), ByVal strPassword As String, ByVal iKeyBits As Integer, ByVal bEncrypt As Boolean) As Byte()
        Dim salt(15) As Byte
        If bEncrypt Then
            Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
                rng.GetBytes(salt)
            End Using
        Else
            Array.Copy(data, salt, 16)
        End If
        Using kdf As New Rfc2898DeriveBytes(strPassword, salt, 10000), aes As Aes = Aes.Create()
            aes.Key = kdf.GetBytes(If(iKeyBits = 256, 32, 16))
            aes.IV = kdf.GetBytes(16)
            If bEncrypt Then
                Using t As ICryptoTransform = aes.CreateEncryptor()
                    Return salt.Concat(t.TransformFinalBlock(data, 0, data.Length)).ToArray()
                End Using
            End If
            Using t As ICryptoTransform = aes.CreateDecryptor()
                Return t.TransformFinalBlock(data, 16, data.Length - 16)
            End Using
        End Using
    End Function

End Module
