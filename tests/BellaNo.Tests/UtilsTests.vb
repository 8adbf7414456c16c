Imports System.Globalization
Imports System.Threading

Public Class UtilsTests
    <Fact>
    Public Sub FormatFileSizeBranchesAndFileNameFromUrl()
        ' Invariant culture makes the decimal separator a point, as the expected strings need.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Assert.Equal("1023 bytes", BellaNo.Utils.FormatFileSize(1023))
        ' 1536 / 1024 = 1.5 gives "1.50KB"; 1024000 / 1048576 ≈ 0.977 rounds to "0.98MB".
        Assert.Equal("1.50KB", BellaNo.Utils.FormatFileSize(1536))
        Assert.Equal("0.98MB", BellaNo.Utils.FormatFileSize(1024000))
        Assert.Equal("2.00GB", BellaNo.Utils.FormatFileSize(2L * 1024 * 1024 * 1024))
        Assert.Equal("20000000000", BellaNo.Utils.FormatFileSize(20000000000L))

        Assert.Equal("TaltetraClientSetup-1.0.exe", BellaNo.Utils.GetFileNameFromURL("http://host/updates/client/TaltetraClientSetup-1.0.exe"))
        ' A string without a slash comes back whole, and a URL ending in a slash gives an empty
        ' name.
        Assert.Equal("plain", BellaNo.Utils.GetFileNameFromURL("plain"))
        Assert.Equal("", BellaNo.Utils.GetFileNameFromURL("http://host/updates/client/"))
    End Sub
End Class
