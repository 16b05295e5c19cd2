' Checks a license by trusting a recently issued signed token cached on disk, and asks the license
' server for a fresh one only when the cache is missing or unusable. IsLicenseValid reads the
' cache and uses VerifySignature, then calls RequestServerLicense, which verifies the server's
' token and writes it to the cache. The cache file name differs from LicenseManager's, so the two
' do not share cached tokens.
Imports System.IO
Imports System.Net
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Text

Public Class LicenseVerifier
    Private Const AppCode As String = "TPrint"
    Private Const ServerUrl As String = "https://license.example/license_api/check_license.php"

    ' Ваш публичный ключ
    Private Const PublicKeyXml As String = "<RSAKeyValue><Modulus>...</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

    ' Путь к локальному файлу лицензии
    Private Shared Function GetCachePath() As String
        Dim appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim folder = Path.Combine(appDataPath, "TPrintPlugin")
        If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
        Return Path.Combine(folder, "license_info.bin")
    End Function

    ''' <summary>
    ''' Returns True either from a cache that passes three checks or from a successful server
    ''' request; it writes no messages and reports every failure as False.
    ''' </summary>
    Public Shared Function IsLicenseValid() As Boolean
        Try
            ' 1. Проверка локального кэша
            Dim path = GetCachePath()
            If File.Exists(path) Then
                Dim cachedDataJson = File.ReadAllText(path)
                Dim serializer = New System.Web.Script.Serialization.JavaScriptSerializer()

                Dim fileData = serializer.Deserialize(Of Dictionary(Of String, Object))(cachedDataJson)
                Dim tokenB64 = fileData("token").ToString()
                Dim sigB64 = fileData("signature").ToString()

                If VerifySignature(tokenB64, sigB64) Then
                    Dim jsonString = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(tokenB64))
                    Dim info = serializer.Deserialize(Of Dictionary(Of String, Object))(jsonString)

                    Dim expiry As DateTime = DateTime.Parse(info("expiry_date").ToString())
                    ' issued_at holds Unix seconds; this path throws when the key is missing, and
                    ' the outer catch then returns False.
                    Dim issued As DateTime = DateTimeOffset.FromUnixTimeSeconds(CLng(info("issued_at"))).DateTime

                    ' The cache counts only while it is both unexpired and under seven days old;
                    ' e.g. issued three days ago with expiry next month returns here, while issued
                    ' eight days ago falls through to the server.
                    If expiry > DateTime.Now AndAlso (DateTime.Now - issued).TotalDays < 7 Then
                        Return True
                    End If
                End If
            End If

            ' 2. Если кэш не валиден, делаем явный запрос к серверу
            Return RequestServerLicense()

        Catch ex As Exception
            ' Exceptions raised while reading the cache end here, so the server is not contacted
            ' in that case.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same check as in LicenseManager: re-encodes the decoded token as UTF-8 and verifies it with
    ''' RSA and SHA-256, returning False on any exception.
    ''' </summary>
    Private Shared Function VerifySignature(tokenB64 As String, sigB64 As String) As Boolean
        Try
            Dim jsonString As String = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(tokenB64))
            Dim dataToVerify As Byte() = System.Text.Encoding.UTF8.GetBytes(jsonString)
            Dim signature As Byte() = Convert.FromBase64String(sigB64)

            Using rsa As New RSACryptoServiceProvider()
                rsa.FromXmlString(PublicKeyXml)
                Return rsa.VerifyData(dataToVerify, "SHA256", signature)
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends only app_code and hwid, sets no timeout of its own, and never deletes the cache on
    ''' refusal.
    ''' </summary>
    Private Shared Function RequestServerLicense() As Boolean
        Try
            Dim hwid As String = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Cryptography", "MachineGuid", "ID_ERROR").ToString()

            Dim payload As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
            payload.Add("app_code", AppCode)
            payload.Add("hwid", hwid)
            Dim serializer = New System.Web.Script.Serialization.JavaScriptSerializer()
            Dim postData = serializer.Serialize(payload)

            Dim dataBytes() As Byte = Encoding.UTF8.GetBytes(postData)
            Dim request = CType(WebRequest.Create(ServerUrl), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/json"

            Using stream = request.GetRequestStream()
                stream.Write(dataBytes, 0, dataBytes.Length)
            End Using

            Dim responseJson As String
            Using response = request.GetResponse()
                Using reader As New StreamReader(response.GetResponseStream())
                    responseJson = reader.ReadToEnd()
                End Using
            End Using

            Dim result = serializer.Deserialize(Of Dictionary(Of String, Object))(responseJson)

            ' Only OK and TRIAL_CREATED are accepted; any other status skips to the final Return
            ' False.
            If result("status").ToString() = "OK" Or result("status").ToString() = "TRIAL_CREATED" Then
                If Not VerifySignature(result("token").ToString(), result("signature").ToString()) Then
                    Return False
                End If
                Dim wrapper = New Dictionary(Of String, Object) From {
                    {"token", result("token")},
                    {"signature", result("signature")}
                }
                ' The cache is overwritten, so the next check within seven days of the token's
                ' issued_at can skip the server.
                File.WriteAllText(GetCachePath(), serializer.Serialize(wrapper))
                Return True
            End If
        Catch
        End Try
        ' Reached on refusal, bad signature, network failure or malformed response, because the
        ' empty catch swallows every exception.
        Return False
    End Function
End Class
