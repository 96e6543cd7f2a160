''' <summary>
''' Checks cls_Company against the test server: READ fills the company fields, image paths and files
''' are resolved when READ runs, Get_年度 follows each company's row, and Get_発番 issues per-year,
''' per-kind numbers. The Company helper sets the connection string before READ and fails the test
''' at once if READ returns False. Failures are observed through Run, which closes each message box
''' and returns its text.
''' </summary>
<Collection("Server")>
Public Class CompanyTests

    Private Shared Function Company(ByVal 会社CD As Integer) As cls_Company
        Dim c As New cls_Company
        c.ConectionString = ConnectionString
        ' Asserting here stops a test before its own checks run against a company that never
        ' loaded.
        Assert.True(c.READ(会社CD))
        Return c
    End Function

    <Fact>
    Public Sub ReadLoadsTheCompany()
        Dim c As cls_Company = Company(1)
        Assert.Equal({"テスト商事", "03-1234-5678", "info@example.com", "test-img/"}, {c.会社名, c.TEL, c.MAIL, c.IMG_PATH})
        Assert.Equal({9L, 18L, 1000000L}, {c.開始時間, c.終了時間, c.目標金額})
        ' System.Drawing Color equality also compares the name, so a colour built from ARGB values
        ' would not equal Color.Red; comparing ToArgb checks only the colour.
        Assert.Equal(Color.Red.ToArgb, c.指名COLOR.ToArgb)
        Assert.True(c.動作条件(cls_Company.条件.金額丸め))
        Assert.Equal(10, c.条件値(cls_Company.条件.金額丸め))
        Assert.True(Directory.Exists(c.画像PATH(cls_Company.En画像PATH.PATHロゴ)))
        Assert.True(Directory.Exists(c.画像PATH(cls_Company.En画像PATH.PATH会社印)))
    End Sub

    <Fact>
    Public Sub ImagesAreTheFilesPresentAtRead()
        ' Each path that cls_Company builds is one name on Linux, where "\" is a plain character.
        Dim logo As String = "test-img/" & "IMG\会社\ロゴIMG\" & "logo.png"
        ' The file must exist before Company(1) calls READ, because the test expects the paths and
        ' images resolved during READ.
        Directory.CreateDirectory("test-img")
        Using bmp As New Bitmap(1, 1)
            bmp.Save(logo, Imaging.ImageFormat.Png)
        End Using
        Dim c As cls_Company = Company(1)
        ' The expected path is IMG_PATH "test-img/", then the logo folder, then the file name.
        Assert.Equal(logo, c.画像PATH(cls_Company.En画像PATH.PATH_FileName_ロゴ))
        Assert.NotNull(c.会社画像(cls_Company.En画像.PATHロゴ))
        ' No company-seal file was written, so the path comes back as "" and the image as Nothing.
        Assert.Equal("", c.画像PATH(cls_Company.En画像PATH.PATH_FileName_会社印))
        Assert.Null(c.会社画像(cls_Company.En画像.PATH会社印))
    End Sub

    <Fact>
    Public Sub FiscalYearStartsInTheStartMonth()
        Assert.Equal(Now.Year, Company(2).Get_年度())
        Assert.Equal(Now.Year - 1, Company(3).Get_年度())
    End Sub

    <Fact>
    Public Sub NumberingCountsUpPerKind()
        Dim c As cls_Company = Company(1)
        ' The second call for the same year and kind returns 2, a different kind starts again at
        ' 1, and year 2000 continues from a count already stored.
        Assert.Equal(1, c.Get_発番(2030, cls_Company.発番種類.見積))
        Assert.Equal(2, c.Get_発番(2030, cls_Company.発番種類.見積))
        Assert.Equal(1, c.Get_発番(2030, cls_Company.発番種類.売上))
        Assert.Equal(42, c.Get_発番(2000, cls_Company.発番種類.見積))
    End Sub

    <Fact>
    Public Sub NumberingThatFailsIssuesNoNumber()
        Dim c As cls_Company = Company(1)
        Dim numbers As New List(Of Integer)
        ' Year 1999 rejects the update; in year 1998 the last number is the largest Integer.
        Dim messages As List(Of String) = Run(Sub() numbers.AddRange({c.Get_発番(1999, cls_Company.発番種類.見積), c.Get_発番(1998, cls_Company.発番種類.見積)}))
        ' Both calls return 0, meaning no number was issued, and each shows exactly one message.
        Assert.Equal({0, 0}, numbers)
        Assert.Equal(2, messages.Count)
    End Sub

    <Fact>
    Public Sub NumbersAskedAtOnceDiffer()
        Dim numbers As New Concurrent.ConcurrentBag(Of Integer)
        ' Each thread gets its own cls_Company, so the two run against the server independently.
        Dim clients As Threading.Thread() = {Company(1), Company(1)}.Select(Function(c) New Threading.Thread(
            Sub()
                For i As Integer = 1 To 10
                    numbers.Add(c.Get_発番(2040, cls_Company.発番種類.受注))
                Next
            End Sub) With {.IsBackground = True}).ToArray()
        Array.ForEach(clients, Sub(t) t.Start())
        ' Join waits at most 60 seconds per thread and returns False on timeout, which fails the
        ' assertion.
        Assert.True(clients.All(Function(t) t.Join(60000)))
        ' The bag's order is arbitrary, so the numbers are sorted; 1 to 20 means no duplicates and
        ' no gaps across both threads.
        Assert.Equal(Enumerable.Range(1, 20), numbers.OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub ReadWithoutServerFails()
        Dim c As New cls_Company
        c.ConectionString = UnreachableConnectionString()
        ' Starting at True shows that the False asserted below came from READ.
        Dim result As Boolean = True
        Dim messages As List(Of String) = Run(Sub() result = c.READ(1))
        Assert.StartsWith("会社情報の取得に失敗しました", messages(0))
        Assert.False(result)
    End Sub

End Class
