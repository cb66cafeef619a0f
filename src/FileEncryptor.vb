Option Explicit On
Imports System.IO ' To read a file to start with
Imports System.Security.Cryptography ' To have access to the Alorithms

Public Class FileEncryptor
#Region "My local Viarables"
    Private strFileToEncrypt As String ' The Input file to be encrypted
    Private strFileToDecrypt As String ' The Input file to be Decrypted
    Private strOutputEncrypt As String ' The Encrypted file
    Private strOutputDecrypt As String ' The Decrypted file
    Private fsInput As FileStream ' Read the file into a file stream
    Private fsOutput As FileStream ' Save the stream to disk in encrypted form

    Public Enum CryptoAction
        ActionEncrypt = 1
        ActionDecrypt = 2
    End Enum

#End Region
#Region "Crypto Functions"
    Public Function CreateKey(ByVal strPassword As String) As Byte()
        Dim chars As Char() = strPassword.ToCharArray
        Dim StringBytes(chars.GetUpperBound(0)) As Byte
        Dim hash As Byte()
        Dim keybytes(31) As Byte
        Dim i As Integer

        'Get each character in string then set the byte value
        For i = 0 To chars.GetUpperBound(0)
            StringBytes(i) = Asc(chars(i))
        Next

        Dim SHA As New System.Security.Cryptography.SHA512Managed
        hash = SHA.ComputeHash(StringBytes)

        'the hash array has 64 bytes. We need 32 for the key.
        'It is possible to use all 64 but this will result in 
        'having to convert the hexadecimal into decimal in VB
        'in order to use it as a key or IV.
        '
        'I used the first 32 bytes as the key
        For i = 0 To 31
            keybytes(i) = hash(i)
        Next

        Return keybytes

    End Function
    Public Function CreateIV(ByVal strPassword As String) As Byte()
        Dim chars As Char() = strPassword.ToCharArray
        Dim StringBytes(chars.GetUpperBound(0)) As Byte
        Dim hash As Byte()
        Dim ivbytes(15) As Byte
        Dim i As Integer

        'Get each character in string and set the byte value
        For i = 0 To chars.GetUpperBound(0)
            StringBytes(i) = Asc(chars(i))
        Next

        Dim SHA As New System.Security.Cryptography.SHA512Managed
        hash = SHA.ComputeHash(StringBytes)

        'the hash array has 64 bytes. We need 16 for the IV.
        'It is possible to use all 64 but this will result in 
        'having to convert the hexadecimal Hex() in VB
        '
        'I used bytes 32 - 47 for the Key Init Vector
        For i = 32 To 47
            ivbytes(i - 32) = hash(i)
        Next

        Return ivbytes

    End Function
    Public Function EncryptOrDecryptFile(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal bytKey() As Byte, ByVal bytIV() As Byte, ByVal Direction As CryptoAction)
        Try
            '* Create and Open the Input file for reading
            fsInput = New System.IO.FileStream(strInputFile, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            '* Create the Output file for Writing
            fsOutput = New System.IO.FileStream(strOutputFile, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
            fsOutput.SetLength(0) ' Erase the contents of the File

            '* Creating the right stream, according to the user choice
            Dim bytBuffer(4096) As Byte ' To Access the File 4096 Byte At a Time
            Dim lngBytesProcessed As Long = 0 ' Bytes processed till now
            Dim lngFileLength As Long = fsInput.Length ' The length of the input file
            Dim intBytesInCurrentBlock As Integer ' Bytes processed in the current block
            Dim csCryptoStream As CryptoStream
            Dim objAlg As New RijndaelManaged()

            Select Case Direction
                Case CryptoAction.ActionEncrypt
                    csCryptoStream = New CryptoStream(fsOutput, objAlg.CreateEncryptor(bytKey, bytIV), CryptoStreamMode.Write)
                Case CryptoAction.ActionDecrypt
                    csCryptoStream = New CryptoStream(fsOutput, objAlg.CreateDecryptor(bytKey, bytIV), CryptoStreamMode.Write)
            End Select

            While lngBytesProcessed < lngFileLength
                intBytesInCurrentBlock = fsInput.Read(bytBuffer, 0, 4096)
                csCryptoStream.Write(bytBuffer, 0, intBytesInCurrentBlock)
                lngBytesProcessed = lngBytesProcessed + intBytesInCurrentBlock
            End While

            '* Close the Streams
            csCryptoStream.Close()
            fsInput.Close()
            fsOutput.Close()
        Catch ex As Exception
            MsgBox("Error : The password is wrong (Maybe)" & vbCrLf & ex.Message, MsgBoxStyle.Critical, Title:="Error ...")
            System.Threading.Thread.Sleep(1000)
            System.IO.File.Delete("tmp.tmp")
        Finally
            If fsInput IsNot Nothing Then fsInput.Close()
            If fsOutput IsNot Nothing Then fsOutput.Close()
        End Try
    End Function
#End Region
#Region "Buttons"
    Private Function ChooseFiles(ByRef strInputFile As String, ByRef strOutputFile As String) As Boolean
        Dim dlgOpen As New OpenFileDialog ' The Input file
        Dim dlgSave As New SaveFileDialog ' The Output file
        If dlgOpen.ShowDialog() <> DialogResult.OK Then Return False
        strInputFile = dlgOpen.FileName
        If dlgSave.ShowDialog() <> DialogResult.OK Then Return False
        strOutputFile = dlgSave.FileName
        Return True
    End Function
    Private Sub btnEncrypt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEncrypt.Click
        If ChooseFiles(strFileToEncrypt, strOutputEncrypt) Then
            EncryptOrDecryptFile(strFileToEncrypt, strOutputEncrypt, CreateKey(txtPassword.Text), CreateIV(txtPassword.Text), CryptoAction.ActionEncrypt)
        End If
    End Sub
    Private Sub btnDecrypt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDecrypt.Click
        If ChooseFiles(strFileToDecrypt, strOutputDecrypt) Then
            EncryptOrDecryptFile(strFileToDecrypt, strOutputDecrypt, CreateKey(txtPassword.Text), CreateIV(txtPassword.Text), CryptoAction.ActionDecrypt)
        End If
    End Sub
#End Region

End Class
