' Decides whether the plugin may run by asking a license server first and, if that request fails,
' falling back to a signed token cached on disk. RunTest drives the flow: RequestServerLicense
' posts machine details, checks the RSA signature of the returned token with VerifySignature, and
' either rewrites or deletes the cache file. The offline branch reads the same file, verifies the
' same signature and checks the expiry date inside the token. GetCachePath is the single source of
' the cache location for both branches.
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32
Imports Autodesk.AutoCAD.EditorInput

Public Module LicenseManager
    ''' <summary>
    ''' Sent to the server as app_code so that it can tell which product is being checked.
    ''' </summary>
    Private Const AppCode As String = "TPrint"
    Private Const ServerUrl As String = "https://license.example/license_api/check_license.php"

    ' Ваш публичный ключ
    Private Const PublicKeyXml As String = "<RSAKeyValue><Modulus>rgw9yup4rK5/DqQyvUH+svpX9H1WOoWhERAjP15C8D2uvs4HBuDHcyW4yhSVrQy1YWUQgHgCXas3++SX6/r3vHS5oSD09qySMvz5wsbyqJbu+Xb+cjAtU2DiFn18GxVDbSKuxsOokdHeaj0A5PfUgtZwlDHMw2Pz6mJgDyLImc5rDaI7XW7IzX7B710IA7f4Gy/TWAPNpuUzbkCWrtRqo3qIqM6WUZ6No3zwSeqbPRdxhBWLh8tXVEPJGxnpaFzJczUjgCTFGg/Guuz5ByJOmy1s0S98f+rWc0lRE6q3rB7Kx4k6K5j0fGkWVGVXBy7M1YM1TDOEOYPDJnKsR8b0zw==</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

    ' Путь к локальному файлу лицензии
    Private Function GetCachePath() As String
        Dim appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim folder = Path.Combine(appDataPath, "TPrintPlugin")
        ' Creating the folder here means every caller, including the read-only offline check,
        ' leaves the folder behind even when no cache file exists yet.
        If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
        Return Path.Combine(folder, "license_cache.dat")
    End Function

    ''' <summary>
    ''' Returns True only on a confirmed online license or on a cached token with a valid signature
    ''' and a future expiry; every other outcome, including any exception, writes a message to the
    ''' editor and returns False.
    ''' </summary>
    Public Function RunTest(ByVal ed As Editor) As Boolean
        Try
            ' 1. Пробуем связаться с сервером (Self-Healing & HWID Bypass check)
            Dim onlineSuccess = RequestServerLicense(ed)
            ' Order matters: a server refusal deletes the cache inside RequestServerLicense, so
            ' the offline branch below then finds no file. Only a failed request or a bad
            ' signature leaves an older cache in place.
            If onlineSuccess Then Return True

            ' 2. Если сервера нет, проверяем локальный кэш (Offline Grace Mode)
            Dim path = GetCachePath()
            If File.Exists(path) Then
                ed.WriteMessage(vbLf & "⚠️ Сервер недоступен. Проверка локальной копии...")
                Dim cachedDataJson = File.ReadAllText(path)
                Dim serializer = New System.Web.Script.Serialization.JavaScriptSerializer()

                ' A file without token or signature keys throws KeyNotFoundException, which ends
                ' in the catch below rather than the message at the end.
                Dim fileData = serializer.Deserialize(Of Dictionary(Of String, Object))(cachedDataJson)
                Dim tokenB64 = fileData("token").ToString()
                Dim sigB64 = fileData("signature").ToString()

                If VerifySignature(tokenB64, sigB64) Then
                    Dim jsonString = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(tokenB64))
                    Dim info = serializer.Deserialize(Of Dictionary(Of String, Object))(jsonString)
                    ' Expiry comes from inside the signed token, so it cannot be changed without
                    ' breaking the signature; it is compared with the local clock, e.g. expiry
                    ' 2030-01-01 passes while the machine date is earlier.
                    Dim expiry As DateTime = DateTime.Parse(info("expiry_date").ToString())

                    If expiry > DateTime.Now Then
                        ed.WriteMessage(vbLf & "✅ Оффлайн-режим активен до: " & expiry.ToShortDateString())
                        Return True
                    Else
                        ed.WriteMessage(vbLf & "❌ Срок лицензии истек (оффлайн): " & expiry.ToShortDateString())
                    End If
                End If
            End If

            ' Reached when the server fails and the cache is missing, its signature fails, or its
            ' expiry has passed.
            ed.WriteMessage(vbLf & "🚫 Ошибка: Требуется подключение к интернету для активации.")
            Return False
        Catch ex As Exception
            ed.WriteMessage(vbLf & "❌ Критическая ошибка: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decodes the Base64 token to text and re-encodes it as UTF-8, then checks the RSA signature
    ''' over those bytes with SHA-256 and the embedded public key; malformed Base64 or key XML
    ''' returns False instead of throwing.
    ''' </summary>
    Private Function VerifySignature(tokenB64 As String, sigB64 As String) As Boolean
        Try
            Dim jsonString = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(tokenB64))
            Dim dataToVerify As Byte() = Encoding.UTF8.GetBytes(jsonString)
            Dim signature As Byte() = Convert.FromBase64String(sigB64)

            Using rsa As New RSACryptoServiceProvider()
                rsa.FromXmlString(PublicKeyXml)
                Return rsa.VerifyData(dataToVerify, "SHA256", signature)
            End Using
        Catch
            Return False
        End Try
    End Function

    Private Function RequestServerLicense(ByVal ed As Autodesk.AutoCAD.EditorInput.Editor) As Boolean
        Try
            ' Registry.GetValue returns the default "ID_ERROR" when the value is absent, but
            ' Nothing when the key itself is missing, and then ToString throws into the catch
            ' below.
            Dim hwid As String = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Cryptography", "MachineGuid", "ID_ERROR").ToString()

            Dim payload As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
            payload.Add("app_code", AppCode)
            payload.Add("hwid", hwid)
            payload.Add("pc_name", Environment.MachineName)
            payload.Add("user_name", Environment.UserName)
            ' Timestamp and nonce change on every call, so no two request bodies are identical.
            payload.Add("timestamp", DateTimeOffset.UtcNow.ToUnixTimeSeconds())
            payload.Add("nonce", Guid.NewGuid().ToString("N"))

            Dim serializer = New System.Web.Script.Serialization.JavaScriptSerializer()
            Dim postData = serializer.Serialize(payload)
            Dim dataBytes() As Byte = Encoding.UTF8.GetBytes(postData)

            ' Принудительно используем TLS 1.2 для HTTPS
            ServicePointManager.SecurityProtocol = CType(SecurityProtocolType.Tls12, SecurityProtocolType)

            Dim request = CType(WebRequest.Create(ServerUrl), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/json"
            ' Timeout is in milliseconds, so an unreachable server gives up after four seconds and
            ' control falls back to the offline cache.
            request.Timeout = 4000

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

            Dim status = result("status").ToString()
            If status = "OK" Or status = "TRIAL_CREATED" Then
                ' On a bad signature the function returns without writing or deleting the cache,
                ' so a previously saved token can still serve offline.
                If Not VerifySignature(result("token").ToString(), result("signature").ToString()) Then
                    Return False
                End If
                Dim wrapper = New Dictionary(Of String, Object) From {
                    {"token", result("token")},
                    {"signature", result("signature")}
                }
                ' Only token and signature are stored, and the file is overwritten on each
                ' success; the offline branch derives everything else from the token itself.
                File.WriteAllText(GetCachePath(), serializer.Serialize(wrapper))

                ' This expiry is read from the unsigned top-level response and is only displayed,
                ' not stored.
                Dim expiry = DateTime.Parse(result("expiry_date").ToString())
                ed.WriteMessage(vbLf & "✅ Лицензия подтверждена до: " & expiry.ToShortDateString())
                Return True
            Else
                ' Если сервер сказал НЕТ (HWID Bypass или Expired), стираем кэш
                ed.WriteMessage(vbLf & "🚫 Доступ ограничен. Статус: " & status)
                If File.Exists(GetCachePath()) Then File.Delete(GetCachePath())
                Return False
            End If
        Catch ex As Exception
            ' Сервер недоступен или ошибка сети
            Return False
        End Try
    End Function
End Module
