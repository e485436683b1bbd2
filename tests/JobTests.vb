Imports System.IO
Imports System.Net
Imports System.Text
Imports Xunit
Imports 租税法令参照パレット５
Imports 租税法令参照パレット５.主要処理ルーチン

''' <summary>
''' The collection shares one StartedPalette, so every test here works on the same form, the same
''' scratch folder and the index built at start-up. xUnit runs a collection's tests one at a time,
''' and each test that changes shared state puts it back in a Finally.
''' </summary>
<Collection("palette")>
Public Class JobTests
    Private ReadOnly Palette As パレット
    Private ReadOnly StartUpBoxes As List(Of String)

    Public Sub New(Started As StartedPalette)
        Palette = Started.Form
        StartUpBoxes = Started.StartUpBoxes
    End Sub

    <Fact>
    Sub StartUpBuildsTheIndexFromTheLawApi()
        ' Start-up opens exactly one message box, the offer to build the index, and the fixture
        ' answered it OK.
        Assert.Equal({"租税法令参照パレット５"}, StartUpBoxes)
        Dim Lines = File.ReadAllLines("ArticleNumbers.csv", Encoding.GetEncoding("Shift_JIS"))
        ' In order with their neighbours; 第十三条から第十五条まで and the supplementary 第一条 are left out.
        Assert.Equal({"01/1//1/2", "01/2//1/3", "01/3//2/3-2", "01/3-2//3/4", "01/4//3-2/5", "01/5//4/6", "01/6//5/7",
                      "01/7//6/8", "01/8//7/9", "01/9//8/10", "01/10//9/11", "01/11//10/12", "01/12//11/16", "01/16//12/16"},
                     Lines.Where(Function(L) L.StartsWith("01/")))
        ' The expected lines show the key pattern law/article//previous/next. The first article
        ' names itself as its previous one and the last names itself as its next, e.g. 22/1 has
        ' previous 1 and 22/3 has next 3.
        Assert.Equal({"22/1//1/2", "22/2//1/3", "22/3//2/3"}, Lines.Where(Function(L) L.StartsWith("22/")))
        Assert.Equal(22 * 3 + 11 + 2, Lines.Length)
        Assert.Equal({"1", "14", "15", "17"}, {LawCode(0, 5), LawCode(0, 6), LawCode(1, 5), LawCode(1, 6)})
        ' Mid(…, 4) drops the three-character law prefix of the index's last line, and Split then
        ' yields that line's slash-separated fields.
        Dim FetchTimes = Split(Mid(Lines.Last(), 4), "/")
        ' Str puts a leading space before a non-negative number, so a field of "8" must leave "
        ' 10" in LawCode(13, 3).
        Assert.Equal(Str(Val(FetchTimes(13)) * 1.25), LawCode(13, 3))
        Assert.Contains("Article_Id=""01/3-2""", File.ReadAllText("LawData.txt"))
    End Sub

    <Fact>
    Sub StartUpWritesNoFileWhenALawIsUnknown()
        Dim Saved = LawCode(21, 1)
        Dim Here = Environment.CurrentDirectory
        ' A fresh scratch folder holds no index files, so a file found afterwards can only have
        ' been written by this start-up.
        Environment.CurrentDirectory = ScratchFolder()
        LawCode(21, 1) = "999XX0000000000"
        Try
            ' Only one box is expected, which means the unknown law brings up no box of its own.
            Assert.Single(Answering(AddressOf ArticleNumbersSetUp))
            Assert.False(File.Exists("ArticleNumbers.csv") OrElse File.Exists("LawData.txt"))
        Finally
            ' LawCode is shared by the whole collection, so it is restored before any other test
            ' can read it.
            LawCode(21, 1) = Saved
            Environment.CurrentDirectory = Here
        End Try
    End Sub

    <Fact>
    Sub StartUpWritesNoFileWhenTheServerFails()
        ' The tuple saves all three shared values in one step, and the Finally restores them field
        ' by field.
        Dim Saved = (LawApiURL, MaxRN, Environment.CurrentDirectory)
        Environment.CurrentDirectory = ScratchFolder()
        Dim ErrorPages As New HttpListener()
        ErrorPages.Prefixes.Add("http://127.0.0.1:18079/")
        ErrorPages.Start()
        ' BeginGetContext accepts only one request. That request gets an HTML page with no XML
        ' declaration, so the program receives text that is not XML.
        ErrorPages.BeginGetContext(Sub(Request)
                                       Dim Page = Encoding.UTF8.GetBytes("<html><body>503 Service Unavailable<br></body></html>")
                                       With ErrorPages.EndGetContext(Request).Response
                                           .OutputStream.Write(Page, 0, Page.Length)
                                           .Close()
                                       End With
                                   End Sub, Nothing)
        LawApiURL = "http://127.0.0.1:18079/api/1/"
        ' StartedPalette waits while MaxRN is negative; -1 here puts the value back below zero
        ' before the new palettes are shown.
        MaxRN = -1
        Try
            ' The start-up box, then Access Error!!: first for an error page that is not XML, then
            ' with no server at all.
            Using Other As New パレット
                ' Two boxes per Show: the start-up offer, answered OK, and then Access Error!!.
                Assert.Equal(2, Answering(AddressOf Other.Show).Count)
            End Using
            ' Once the listener is stopped, the second palette finds nothing listening on the
            ' port.
            ErrorPages.Stop()
            Using Other As New パレット
                Assert.Equal(2, Answering(AddressOf Other.Show).Count)
            End Using
            ' Neither failure leaves a partial index behind.
            Assert.False(File.Exists("ArticleNumbers.csv") OrElse File.Exists("LawData.txt"))
        Finally
            ErrorPages.Close()
            LawApiURL = Saved.LawApiURL
            MaxRN = Saved.MaxRN
            Environment.CurrentDirectory = Saved.CurrentDirectory
        End Try
    End Sub

    <Fact>
    Sub LawButtonShowsTheRangeInTheBrowser()
        Palette.条文番号.Text = "2++5"
        Assert.Equal("file:///temptemptemp.html", Printed(AddressOf Palette.所法.PerformClick))
        Assert.Contains("所得税法（昭和四十年法律第三十三号）", ShownPage())
        ' The range follows the index order, so 第三条の二 appears between 第三条 and 第四条.
        Assert.Equal("第二条 第三条 第三条の二 第四条 第五条", ArticleTitles(ShownPage()))
    End Sub

    <Fact>
    Sub NextAndPrevMoveByOneArticleInTheLastLawUsed()
        Palette.条文番号.Text = "1"
        Printed(AddressOf Palette.相法.PerformClick)
        Printed(AddressOf Palette.NEXT_BTN.PerformClick)
        ' NEXT appends a dot to the field, and RangeTests shows "3." means the article after 3. So
        ' "1." shows 第二条, the article after 第一条.
        Assert.Equal("1.", Palette.条文番号.Text)
        Assert.Contains("相続税法（", ShownPage())
        Assert.Equal("第二条", ArticleTitles(ShownPage()))
        Printed(AddressOf Palette.PREV_BTN.PerformClick)
        ' PREV prepends a dot, so ".1." is the article before "1.", which takes the view back to
        ' 第一条.
        Assert.Equal(".1.", Palette.条文番号.Text)
        Assert.Equal("第一条", ArticleTitles(ShownPage()))
    End Sub

    <Fact>
    Sub LiveLookupGivesTheSamePageAsTheIndex()
        Dim Page = ServerAccess4("所得税法", "昭和四十年法律第三十三号", "340AC0000000033", "2++5")
        Assert.Equal("第二条 第三条 第三条の二 第四条 第五条", ArticleTitles(Page))
        ' ServerAccess4 and ServerAccess3 must build byte-identical HTML for the same law and
        ' range.
        Assert.Equal(ServerAccess3("所得税法", "昭和四十年法律第三十三号", "340AC0000000033", "2++5"), Page)
    End Sub

    <Fact>
    Sub LiveLookupMarksAnArticleTheServerDoesNotHold()
        ' The index now names 第四条の九, which the law API does not hold.
        Dim Line = Array.IndexOf(ArticleNumbers, "01/4//3-2/5")
        ' ArticleNumbers is the in-memory index, shared with every other test. The edit is undone
        ' in the Finally.
        ArticleNumbers(Line) = "01/4-9//3-2/5"
        Try
            Dim Page = ServerAccess4("所得税法", "昭和四十年法律第三十三号", "340AC0000000033", "3++5")
            Assert.Equal("第三条 第三条の二 Access Error!! 第五条", ArticleTitles(Page))
        Finally
            ArticleNumbers(Line) = "01/4//3-2/5"
        End Try
    End Sub

    <Fact>
    Sub BrowseModeAndOthersOpenEGovInEdge()
        Palette.条文モード.Checked = False
        Try
            ' With 条文モード unchecked, the law button hands the shell an Edge address for the law's
            ' e-Gov page, built from its LawId.
            Assert.Equal("microsoft-edge:https://laws.e-gov.go.jp/law/325AC0000000073", Printed(AddressOf Palette.相法.PerformClick))
        Finally
            Palette.条文モード.Checked = True
        End Try
        ' その他 opens the e-Gov top page whatever the mode.
        Assert.Equal("microsoft-edge:https://laws.e-gov.go.jp/", Printed(AddressOf Palette.その他.PerformClick))
    End Sub

    <Fact>
    Sub MaintenanceRebuildsTheIndexOnYes()
        ' The current folder is still the fixture's scratch folder, so only the shared index files
        ' are deleted.
        File.Delete("ArticleNumbers.csv")
        File.Delete("LawData.txt")
        ' Maintenance shows the same box as start-up, and answering Yes rebuilds both files.
        Assert.Equal({"租税法令参照パレット５"}, Answering(AddressOf Palette.メンテナンス.PerformClick))
        Assert.True(File.Exists("ArticleNumbers.csv") AndAlso File.Exists("LawData.txt"))
    End Sub

    <Fact>
    Sub ClosingDeletesThePage()
        Dim Other As New パレット
        ' Reading Handle creates the form's window without showing it, so Close has a window to
        ' close.
        Dim Handle = Other.Handle
        Printed(Sub() Other.Process("所得税法", "昭和四十年法律第三十三号", "1", "340AC0000000033"))
        Assert.True(File.Exists("temptemptemp.html"))
        Other.Close()
        Assert.False(File.Exists("temptemptemp.html"))
    End Sub
End Class
