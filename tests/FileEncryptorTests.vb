''' <summary>
''' Tests file encryption through the FileEncryptor form: a same-password round trip, key and IV
''' derivation from a SHA-512 hash, and the error box shown for a wrong password. Run feeds files
''' from a shared temporary directory into EncryptOrDecryptFile, while a timer closes whatever box
''' the form shows and records its title.
''' </summary>
Public Class FileEncryptorTests
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Private boxTitle As String ' The title of the box that the last Run closed, if any

    ' Runs the job from file input to file output; a box that it shows is closed and its title kept
    Private Function Run(ByVal input As String, ByVal output As String, ByVal password As String, ByVal action As FileEncryptor.CryptoAction) As String
        ' Reset so a run that shows no box leaves Nothing rather than an earlier run's title.
        boxTitle = Nothing
        Using form As New FileEncryptor(), closer As New Timer With {.Interval = 500}
            AddHandler closer.Tick, Sub()
                                        ' The last entry in Application.OpenForms is taken to be
                                        ' the box.
                                        Dim box = Application.OpenForms(Application.OpenForms.Count - 1)
                                        boxTitle = box.Text
                                        box.Close()
                                    End Sub
            closer.Start()
            ' Key and IV both come from the same password, so decrypting with that password
            ' reverses encryption.
            form.EncryptOrDecryptFile(Path.Combine(dir, input), Path.Combine(dir, output), form.CreateKey(password), form.CreateIV(password), action)
        End Using
        Return Path.Combine(dir, output)
    End Function

    <Fact>
    Public Sub EncryptThenDecryptWithSamePasswordGivesBackTheBytes()
        ' Upper bound 10000 gives 10001 bytes; seed 1 makes them repeatable.
        Dim plain(10000) As Byte
        Call New Random(1).NextBytes(plain)
        File.WriteAllBytes(Path.Combine(dir, "plain"), plain)
        Dim encrypted = File.ReadAllBytes(Run("plain", "enc", "secret", FileEncryptor.CryptoAction.ActionEncrypt))
        Assert.NotEqual(plain, encrypted)
        Assert.Equal(plain, File.ReadAllBytes(Run("enc", "dec", "secret", FileEncryptor.CryptoAction.ActionDecrypt)))
    End Sub

    <Fact>
    Public Sub KeyAndIVComeFromTheSha512OfThePassword()
        ' Key is bytes 0–31 of the hash, IV bytes 32–47.
        Dim hash = New System.Security.Cryptography.SHA512Managed().ComputeHash(System.Text.Encoding.ASCII.GetBytes("secret"))
        Using form As New FileEncryptor()
            Assert.Equal(hash.Take(32), form.CreateKey("secret"))
            Assert.Equal(hash.Skip(32).Take(16), form.CreateIV("secret"))
        End Using
    End Sub

    <Fact>
    Public Sub DecryptWithAnotherPasswordShowsTheErrorBox()
        File.WriteAllText(Path.Combine(dir, "plain"), "some text to encrypt")
        Run("plain", "enc", "secret", FileEncryptor.CryptoAction.ActionEncrypt)
        Run("enc", "dec", "wrong", FileEncryptor.CryptoAction.ActionDecrypt)
        ' Only the box's title is checked, not its message.
        Assert.Equal("Error ...", boxTitle)
    End Sub
End Class
