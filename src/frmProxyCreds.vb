Imports System.IO
Imports System.Security.Cryptography
Namespace ProgUpdate
''' <summary>
''' Modal dialog that gathers proxy settings. OK writes them to ProxyConfig.txt under the path given
''' to the constructor, one encrypted line per setting. The caller then reads DialogResult and the
''' read-only properties, which read the text boxes and check boxes live.
''' </summary>
Public Class frmProxyCreds

    Private m_szAppPath As String = String.Empty
    ''' <summary>
    ''' Key text for Encrypt and Decrypt; only its first eight characters are turned into key bytes.
    ''' </summary>
    Private m_szKey As String = "ENC_KEY_PLACEHOLDER"

#Region "Properties"
    ''' <summary>
    ''' Text properties return the control text trimmed, or an empty string when it is Nothing; the
    ''' same pattern holds for domain, user name and password, so a password loses its leading and
    ''' trailing spaces.
    ''' </summary>
    Public ReadOnly Property ProxyServer() As String
        Get
            Dim szRet As String = txtProxyAddress.Text
            If (szRet Is Nothing) Then
                Return String.Empty
            End If
            Return Trim(szRet)
        End Get
    End Property


    Public ReadOnly Property ProxyDomain() As String
        Get
            Dim szRet As String = txtDomain.Text
            If (szRet Is Nothing) Then
                Return String.Empty
            End If
            Return Trim(szRet)
        End Get
    End Property

    Public ReadOnly Property ProxyBasicAuth() As Boolean
        Get
            Return chkBasicAuth.Checked
        End Get
    End Property

    Public ReadOnly Property ProxyDefaultCredentials() As Boolean
        Get
            Return chkUseDefaultCreds.Checked
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 for empty or unconvertible text; CInt rounds decimals, so "80.6" gives 81, and
    ''' numbers outside the port range are returned unchanged.
    ''' </summary>
    Public ReadOnly Property ProxyPort() As Integer
        Get
            Dim szPort As String = txtProxyPort.Text
            Dim iPort As Integer = 0
            If (szPort Is Nothing OrElse szPort.Length <= 0) Then
                Return 0
            End If
            Try
                iPort = CInt(szPort)
            Catch ex As Exception
                iPort = 0
            End Try
            Return iPort
        End Get
    End Property

    Public ReadOnly Property UserName() As String
        Get
            Dim szRet As String = txtUserName.Text
            If (szRet Is Nothing) Then
                Return String.Empty
            End If
            Return Trim(szRet)
        End Get
    End Property

    Public ReadOnly Property Password() As String
        Get
            Dim szRet As String = txtPassword.Text
            If (szRet Is Nothing) Then
                Return String.Empty
            End If
            Return Trim(szRet)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Writes one line per setting as NAME, character 3, then Base64 ciphertext; empty values give
    ''' an empty field. If the file cannot be opened nothing is saved, yet the dialog still closes
    ''' with OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim swFile As StreamWriter = Nothing
        Dim szFile As String = m_szAppPath & "\ProxyConfig.txt"
        Try
            swFile = New StreamWriter(szFile)
        Catch ex As Exception
            swFile = Nothing
        End Try

        If (swFile IsNot Nothing) Then

            Try
                'Create encrypted record
                swFile.WriteLine("SERVER" & ChrW(3) & Encrypt(ProxyServer, m_szKey))
                swFile.WriteLine("DOMAIN" & ChrW(3) & Encrypt(ProxyDomain, m_szKey))
                ' CStr turns the Boolean into True or False before encrypting.
                swFile.WriteLine("BASICAUTH" & ChrW(3) & Encrypt(CStr(ProxyBasicAuth), m_szKey))
                swFile.WriteLine("DEFAULTCREDS" & ChrW(3) & Encrypt(CStr(ProxyDefaultCredentials), m_szKey))
                swFile.WriteLine("PORT" & ChrW(3) & Encrypt(CStr(ProxyPort), m_szKey))
                swFile.WriteLine("USER" & ChrW(3) & Encrypt(UserName, m_szKey))
                swFile.WriteLine("PASS" & ChrW(3) & Encrypt(Password, m_szKey))
            Finally
                Try
                    swFile.Close()
                Catch ex As Exception
                End Try

                Try
                    swFile.Dispose()
                Catch ex As Exception
                End Try
            End Try

            swFile = Nothing
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

#Region "Encrypt/Decrypt"

    ''' <summary>
    ''' Encrypts the UTF-8 bytes with DES in its default CBC mode with PKCS7 padding and a fixed IV,
    ''' then Base64-encodes the result; a 5-byte text pads to 8 bytes (12 Base64 characters), and an
    ''' 8-byte text grows to 16 bytes (24 characters).
    ''' </summary>
    Private Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String

        If (strText Is Nothing OrElse strText.Length <= 0) Then
            Return String.Empty
        End If

        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim desProvider As DES = DES.Create()

        Dim msResults As MemoryStream = Nothing
        Dim csCrypto As CryptoStream = Nothing

        Dim sResults As String = String.Empty
        Try
            ' DES needs an 8-byte key, so the first eight characters are taken; a shorter key or
            ' one with multi-byte characters gives another length and CreateEncryptor throws.
            byKey = System.Text.Encoding.UTF8.GetBytes(Strings.Left(strEncrKey, IV.Length))

            Dim byEncrypt() As Byte = System.Text.Encoding.UTF8.GetBytes(strText)
            msResults = New MemoryStream()
            csCrypto = New CryptoStream(msResults, desProvider.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            csCrypto.Write(byEncrypt, 0, byEncrypt.Length)
            csCrypto.FlushFinalBlock()

            sResults = Convert.ToBase64String(msResults.ToArray)
        Catch ex As Exception
            ' On any failure the exception message is returned in place of ciphertext, and
            ' btnOK_Click writes it to the file like a normal value.
            sResults = ex.Message
        End Try
        ' Cleanup sits after the Try so it runs on success and failure alike.
        desProvider.Clear()
        CloseCryptoStream(csCrypto)
        CloseMemoryStream(msResults)
        Return sResults
    End Function

    ''' <summary>
    ''' ByRef lets the helper set the caller's variable to Nothing after closing; a Nothing stream
    ''' is skipped.
    ''' </summary>
    Private Sub CloseCryptoStream(ByRef cs As CryptoStream)
        If cs Is Nothing Then Exit Sub
        Try
            cs.Close()
        Catch ex As Exception
        End Try
        Try
            cs.Dispose()
        Catch ex As Exception
        End Try
        cs = Nothing
    End Sub

    Private Sub CloseMemoryStream(ByRef ms As MemoryStream)
        If ms Is Nothing Then Exit Sub
        Try
            ms.Close()
        Catch ex As Exception
        End Try
        Try
            ms.Dispose()
        Catch ex As Exception
        End Try
        ms = Nothing
    End Sub

    ''' <summary>
    ''' Reverses Encrypt with the same key derivation and IV; bad Base64 or a padding error makes it
    ''' return the exception message instead of text.
    ''' </summary>
    Private Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        If (strText Is Nothing OrElse strText.Length <= 0) Then
            Return String.Empty
        End If

        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim inputByteArray(strText.Length) As Byte
        Dim enc As New System.Text.UTF8Encoding()
        Dim desProvider As DES = DES.Create()

        Dim msResults As MemoryStream = Nothing
        Dim csCrypto As CryptoStream = Nothing
        Dim sResults As String = String.Empty

        Try
            byKey = enc.GetBytes(Strings.Left(sDecrKey, IV.Length))
            inputByteArray = Convert.FromBase64String(strText)

            msResults = New MemoryStream()

            csCrypto = New CryptoStream(msResults, desProvider.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            csCrypto.Write(inputByteArray, 0, inputByteArray.Length)
            csCrypto.FlushFinalBlock()
            Dim output() As Byte = msResults.ToArray
            sResults = System.Text.Encoding.UTF8.GetString(output, 0, output.Length)

        Catch ex As Exception
            sResults = ex.Message
        End Try
        desProvider.Clear()
        CloseCryptoStream(csCrypto)
        CloseMemoryStream(msResults)
        Return sResults
    End Function
#End Region

    ''' <summary>
    ''' Closes without writing the file, leaving any earlier ProxyConfig.txt as it was.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#Region "New"
    ''' <summary>
    ''' Stores the directory that btnOK_Click joins with a backslash and ProxyConfig.txt.
    ''' </summary>
    Public Sub New(ByVal szAppPath As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_szAppPath = szAppPath

    End Sub
#End Region

End Class
End Namespace
