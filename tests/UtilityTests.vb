Imports System.Globalization
Imports System.Threading
Imports System.Xml

' LORVETRO's utilities on real input, and CodeFunctions.AnalyseCodeFile.
Public Class UtilityTests

    <Fact>
    Public Sub FileFunctionsMeasureHashAndFormat()
        Dim Folder As String = NewFolder()
        File.WriteAllText(Path.Combine(Folder, "a.txt"), New String("a"c, 100))
        Directory.CreateDirectory(Path.Combine(Folder, "sub"))
        File.WriteAllText(Path.Combine(Folder, "sub", "b.txt"), "abc")
        ' The recursive size is 100 + 3 = 103. Without recursion only the top-level 100-byte file
        ' counts.
        Assert.Equal(103, FileFunctions.GetDirectorySize(Folder, True))
        Assert.Equal(100, FileFunctions.GetDirectorySize(Folder, False))
        Assert.Equal(2, FileFunctions.CountFilesInDirectory(Folder, True))
        Assert.Equal(3, FileFunctions.GetFileSize(Path.Combine(Folder, "sub", "b.txt")))
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", FileFunctions.GetFileMD5(Path.Combine(Folder, "sub", "b.txt")))
        ' German culture makes the formatted sizes use a decimal comma.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Assert.Equal("512,00 Bytes", FileFunctions.GetFormattedSize(512))
        ' 1536 / 1024 = 1.5 and 2359296 / 1048576 = 2.25. Each step up is a factor of 1024, so
        ' 1073741824 is exactly 1 Giga.
        Assert.Equal("1,50 Kilo", FileFunctions.GetFormattedSize(1536))
        Assert.Equal("2,25 Mega", FileFunctions.GetFormattedSize(2359296))
        Assert.Equal("1,00 Giga", FileFunctions.GetFormattedSize(1073741824))
    End Sub

    <Fact>
    Public Sub StringFunctionsEncodeHashAndGenerate()
        Assert.Equal("w7xiZXI=", StringFunctions.Base64Encode("über"))
        Assert.Equal("über", StringFunctions.Base64Decode("w7xiZXI="))
        Assert.Equal("901150983CD24FB0D6963F7D28E17F72", StringFunctions.MD5StringHash("abc"))
        ' Each character is XORed with 121: "A" is 65, and 65 Xor 121 = 56, which is "8".
        Assert.Equal(Chr(Asc("A") Xor 121), StringFunctions.Encrypt("A"))
        ' Length between 8 and 12, letters and digits only.
        Dim Random As String = StringFunctions.GenerateRandomString(8, 12, False)
        Assert.InRange(Random.Length, 8, 12)
        Assert.Matches("^[A-Za-z0-9]+$", Random)
        ' The hardware ID is 32 characters long and changes with its argument.
        Assert.Equal(32, HardwareFunctions.GetHardwareID("x").Length)
        Assert.NotEqual(HardwareFunctions.GetHardwareID("x"), HardwareFunctions.GetHardwareID("y"))
    End Sub

    <Fact>
    Public Sub ImageFunctionsResizeAndLoadFromUrl()
        Dim Banner As Bitmap = ImageFunctions.LoadImageFromUrl("http://updates.example/files/banner.png")
        Assert.Equal(New Size(300, 60), Banner.Size)
        ' The longer side is scaled to the limit and the ratio kept. 300x60 with limit 100 gives
        ' 100x20; 20x100 with limit 50 gives 10x50.
        Assert.Equal(New Size(100, 20), ImageFunctions.GetSize(Banner, 100))
        Assert.Equal(New Size(10, 50), ImageFunctions.GetSize(New Bitmap(20, 100), 50))
        Dim Small As Bitmap = ImageFunctions.ResizeImage(Banner, 30, 6)
        ' Shrinking by ten maps the banner's centre pixel (150,30) onto (15,3).
        Assert.Equal(Banner.GetPixel(150, 30).ToArgb(), Small.GetPixel(15, 3).ToArgb())
        Dim Framed As Bitmap = ImageFunctions.ResizeImageWithBorder(Banner, 40, 40, 5)
        ' Inside a 40x40 frame with border 5, the corner pixel is fully transparent while the
        ' centre (20,20) carries the banner's centre colour.
        Assert.Equal(0, Framed.GetPixel(1, 1).A)
        Assert.Equal(Banner.GetPixel(150, 30).ToArgb(), Framed.GetPixel(20, 20).ToArgb())
    End Sub

    <Fact>
    Public Sub AutorunEntriesAreAddedFoundAndDeleted()
        ' Makes sure the Run key exists before the autorun helpers use it.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run").Close()
        ' A fresh name per run, so no earlier entry can make the checks pass.
        Dim Name As String = "ERSBerlinTest" & Guid.NewGuid().ToString("N")
        RegistryFunctions.AddAutorun(Name, "launcher.exe --debug")
        Assert.True(RegistryFunctions.ExistAutorun(Name))
        RegistryFunctions.DeleteAutorun(Name)
        Assert.False(RegistryFunctions.ExistAutorun(Name))
    End Sub

    <Fact>
    Public Sub SmallHelpersWorkOnRealInput()
        Assert.True(ArrayFunctions.Contains({"a", "b"}, "b"))
        Assert.False(ArrayFunctions.Contains({"a", "b"}, "c"))
        Dim Clock As Stopwatch = Stopwatch.StartNew()
        ProcessFunctions.Wait(200)
        ' The lower bound of 190 allows for timer granularity; the upper bound only catches a
        ' hang.
        Assert.InRange(Clock.ElapsedMilliseconds, 190, 5000)
        Dim Saved As String = DownloadManager.DownloadFileToAppDir(MakeAI(), "http://updates.example/files/banner.png")
        Assert.StartsWith(MakeAI().AppDataDir, Saved)
        Assert.Equal(New FileInfo(Path.Combine(StandIns, "www", "updates.example", "files", "banner.png")).Length, New FileInfo(Saved).Length)
    End Sub

    <Fact>
    Public Sub CodeFileBecomesAnXmlDocument()
        Dim CodeFile As String = Path.Combine(NewFolder(), "Code.txt")
        ' Three lines start with "<" and one is blank. The blank line yields no element, and
        ' "<Sub" becomes a Function element.
        File.WriteAllLines(CodeFile, {"<Namespace Demo", "", "<Class Units", "<Sub Start"})
        Dim Document As XmlDocument = CodeFunctions.AnalyseCodeFile(CodeFile)
        Assert.Equal("File", Document.DocumentElement.Name)
        Assert.Equal(CodeFile, Document.DocumentElement.GetAttribute("InternalFileName"))
        Assert.Equal({"Namespace", "Class", "Function"}, Document.DocumentElement.ChildNodes.Cast(Of XmlNode).Select(Function(N) N.Name).ToArray())
        ' A missing file still gives a document, just with an empty root.
        Assert.False(CodeFunctions.AnalyseCodeFile(CodeFile & ".missing").DocumentElement.HasChildNodes)
    End Sub

End Class
