Imports Xunit
Imports 租税法令参照パレット５.主要処理ルーチン

''' <summary>
''' Joining the collection makes these tests wait until the fixture has built the index that
''' ServerAccess3 reads.
''' </summary>
<Collection("palette")>
Public Class RangeTests
    ''' <summary>
    ''' The fixture parameter is taken only so that xUnit starts the palette first.
    ''' </summary>
    Public Sub New(Started As StartedPalette)
    End Sub

    ''' <summary>
    ''' Ranges follow index order: "/5" runs from the first article, "5/" stops at 第十条, "*" covers
    ''' the whole law, and "" alone gives the last article, 第十六条.
    ''' </summary>
    <Theory>
    <InlineData("2+7", "第二条 第七条")>
    <InlineData("/5", "第一条 第二条 第三条 第三条の二 第四条 第五条")>
    <InlineData("5/", "第五条 第六条 第七条 第八条 第九条 第十条")>
    <InlineData("*3", "第一条 第二条 第三条")>
    <InlineData("10*", "第十条 第十一条 第十二条 第十六条")>
    <InlineData("*", "第一条 第二条 第三条 第三条の二 第四条 第五条 第六条 第七条 第八条 第九条 第十条 第十一条 第十二条 第十六条")>
    <InlineData(".4", "第三条の二")>
    <InlineData("3.", "第三条の二")>
    <InlineData("", "第十六条")>
    <InlineData("16/", "第十六条")>
    <InlineData("/1", "第一条")>
    Sub RangeSelectsArticles(Range As String, Titles As String)
        Assert.Equal(Titles, ArticleTitles(ServerAccess3("所得税法", "昭和四十年法律第三十三号", "340AC0000000033", Range)))
    End Sub

    <Theory>
    <InlineData("3", "第三条")>
    <InlineData("99", "第三条")>
    Sub TheLastLawsLastArticleIsFound(Range As String, Titles As String)
        Assert.Equal(Titles, ArticleTitles(ServerAccess3("日本国憲法", "昭和二十一年憲法", "321CONSTITUTION", Range)))
    End Sub
End Class
