''' <summary>
''' The licence checks refuse when no licence server can be reached and no valid signed cache is
''' there. The server's host name must point at this machine (README), so nothing leaves it.
''' </summary>
Public Class LicenseTests
    Implements IDisposable

    ''' <summary>
    ''' Every test gets a fresh configuration folder. Pointing XDG_CONFIG_HOME at it keeps cache
    ''' files written here out of the real user settings.
    ''' </summary>
    Private ReadOnly config As String = IO.Path.Combine(IO.Path.GetTempPath(), "licence-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Dispose restores this value, including Nothing when the variable was unset before.
    ''' </summary>
    Private ReadOnly oldConfig As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")

    Public Sub New()
        ' The test fails at once unless every address of the licence host is a loopback address.
        ' The network attempts below then reach only this machine.
        Assert.True(Net.Dns.GetHostAddresses("license.example").All(Function(a) Net.IPAddress.IsLoopback(a)), "license.example must point at this machine (see README)")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config)
    End Sub

    Private Sub WriteCache(fileName As String, text As String)
        ' Caches go in a TPrintPlugin subfolder. The verifier tests write license_info.bin and the
        ' manager tests license_cache.dat.
        IO.Directory.CreateDirectory(IO.Path.Combine(config, "TPrintPlugin"))
        IO.File.WriteAllText(IO.Path.Combine(config, "TPrintPlugin", fileName), text)
    End Sub

    Friend Shared Function SignedLooking() As String
        ' The token is Base64 JSON carrying an expiry and the current issue time in Unix seconds.
        ' The cache is well formed in every field, so the signature check is what it must pass.
        Dim token = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("{""expiry_date"":""2099-01-01"",""issued_at"":" & DateTimeOffset.UtcNow.ToUnixTimeSeconds() & "}"))
        ' The signature is 256 zero bytes encoded as Base64.
        Return "{""token"":""" & token & """,""signature"":""" & Convert.ToBase64String(New Byte(255) {}) & """}"
    End Function

    <Fact>
    Public Sub Verifier_RefusesWithoutCacheOrServer()
        Assert.False(LicenseVerifier.IsLicenseValid())
    End Sub

    <Fact>
    Public Sub Verifier_RefusesACacheWhoseSignatureFails()
        WriteCache("license_info.bin", SignedLooking())
        Assert.False(LicenseVerifier.IsLicenseValid())
    End Sub

    <Fact>
    Public Sub Verifier_RefusesAMalformedCache()
        ' The JSON has a token but no signature field.
        WriteCache("license_info.bin", "{""token"":""x""}")
        Assert.False(LicenseVerifier.IsLicenseValid())
    End Sub

    Private Function RunTest(ByRef message As String) As Boolean
        Dim editor = Cad.Open("").Editor
        Dim result As Boolean
        ' Cad.Output captures what LicenseManager.RunTest writes to the editor, and the result
        ' comes out through the captured variable.
        message = Cad.Output(Sub() result = LicenseManager.RunTest(editor))
        Return result
    End Function

    <Fact>
    Public Sub Manager_WithoutCacheOrServer_AsksForAConnection()
        Dim message As String = Nothing
        Assert.False(RunTest(message))
        Assert.Contains("Требуется подключение к интернету", message)
    End Sub

    <Fact>
    Public Sub Manager_RefusesACacheWhoseSignatureFails()
        WriteCache("license_cache.dat", SignedLooking())
        Dim message As String = Nothing
        Assert.False(RunTest(message))
        Assert.Contains("Проверка локальной копии", message)
        ' A cache whose signature fails must not lead to the offline-mode message.
        Assert.DoesNotContain("Оффлайн-режим", message)
    End Sub

    <Fact>
    Public Sub Manager_ReportsAMalformedCache()
        ' Text that is not JSON at all leads to the critical-error message rather than to the
        ' signature check.
        WriteCache("license_cache.dat", "not json")
        Dim message As String = Nothing
        Assert.False(RunTest(message))
        Assert.Contains("Критическая ошибка", message)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", oldConfig)
        ' The recursive delete also removes the TPrintPlugin subfolder and any cache written in
        ' it.
        If IO.Directory.Exists(config) Then IO.Directory.Delete(config, True)
    End Sub
End Class
