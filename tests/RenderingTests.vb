Imports Xunit
Imports 租税法令参照パレット５.主要処理ルーチン

''' <summary>
''' No collection is named, because these tests call the rendering functions directly and need no
''' palette or server.
''' </summary>
Public Class RenderingTests
    ''' <summary>
    ''' A minimal successful answer. String.Format puts the article's inner XML inside Article in
    ''' LawContents.
    ''' </summary>
    Private Const Answer = "<DataRoot><Result><Code>0</Code></Result><ApplData><LawContents><Article>{0}</Article></LawContents></ApplData></DataRoot>"

    <Fact>
    Sub ArticleBecomesTitleLineParagraphsItemsTableAndList()
        Dim Page = XMLtoHTML_2(String.Format(Answer,
            "<ArticleCaption>（定義）</ArticleCaption><ArticleTitle>第二条</ArticleTitle>" &
            "<Paragraph Num=""1""><ParagraphNum/><ParagraphSentence><Sentence>次に定める。</Sentence></ParagraphSentence>" &
            "<Item Num=""1""><ItemTitle>一</ItemTitle><ItemSentence><Column Num=""1""><Sentence>国内</Sentence></Column><Column Num=""2""><Sentence>施行地をいう。</Sentence></Column></ItemSentence>" &
            "<Subitem1 Num=""1""><Subitem1Title>イ</Subitem1Title><Subitem1Sentence><Sentence>住所</Sentence></Subitem1Sentence></Subitem1></Item>" &
            "<TableStruct><Table><TableRow><TableColumn rowspan=""2"" BorderTop=""double""><Sentence>金額</Sentence></TableColumn></TableRow></Table></TableStruct></Paragraph>" &
            "<Paragraph Num=""2""><ParagraphNum>２</ParagraphNum><ParagraphSentence><Sentence>前項の者</Sentence></ParagraphSentence>" &
            "<List><ListSentence><Column Num=""1""><Sentence>居住者</Sentence></Column><Column Num=""2""><Sentence>全所得</Sentence></Column></ListSentence></List></Paragraph>"))
        ' Paragraph 1 shares the title's line; paragraph 2 opens its own with its number.
        Assert.Contains("<font color=""darkred"">第二条</font>　</span>次に定める。</div>", Page)
        Assert.Contains("<font color=""royalblue"">２</font>　</span>前項の者</div>", Page)
        ' Carriage returns are removed because the page breaks lines inside item divs. Items sit
        ' at 2em and Subitem1 at 3em.
        Assert.Contains("margin-left: 2em; text-indent: -1em;""><span style=""font-weight: bold;""><font color=""royalblue"">一</font></span>　<b><font color=""purple"">国内</font></b>　施行地をいう。</div>", Page.Replace(vbCr, ""))
        Assert.Contains("margin-left: 3em; text-indent: -1em;""><span style=""font-weight: bold;""><font color=""royalblue"">イ</font></span>　住所</div>", Page.Replace(vbCr, ""))
        ' BorderTop="double" becomes a double top border, and rowspan is carried over unquoted.
        Assert.Contains("border-top: black double 1px;' rowspan=2>", Page)
        ' Sides given no border attribute still get a solid one.
        Assert.Contains("border-bottom: black solid 1px;", Page)
        Assert.Contains("<font color=""purple"">居住者</font>", Page)
        Assert.EndsWith("</div>" & vbCr & "<br>", Page)
    End Sub

    <Theory>
    <InlineData("政令（第三条を除く。）で", "政令<font size=-1 color=""royalblue"">（第三条を除く。）</font>で")>
    <InlineData("前条（１）と（１０）", "前条（１）と（１０）")>
    <InlineData("（ｉｉ）", "（ｉｉ）")>
    <InlineData("（１２条）", "<font size=-1 color=""royalblue"">（１２条）</font>")>
    <InlineData("法人（社団（財団）を含む。）", "法人<font size=-1 color=""royalblue"">（社団（財団）を含む。）</font>")>
    <InlineData("「支払者（法人）」とは（個人）", "「支払者（法人）」とは<font size=-1 color=""royalblue"">（個人）</font>")>
    <InlineData("「支払者（法人）とは", "「支払者（法人）とは")>
    Sub ParenthesesShrinkButNotNumbersOrQuotes(Text As String, Html As String)
        ' MakeParenSmaller runs on another task, so a call that never returns fails after five
        ' seconds instead of hanging the run.
        Dim Shrinking = Task.Run(Function() MakeParenSmaller(Text, "royalblue"))
        Assert.True(Shrinking.Wait(5000), "MakeParenSmaller does not return")
        Assert.Equal(Html, Shrinking.Result)
    End Sub

    <Theory>
    <InlineData("rejected")>
    <InlineData("<DataRoot><Result><Code>1</Code></Result></DataRoot>")>
    Sub AnswerWithoutArticleGivesAccessErrorLine(Answer As String)
        ' Text that is not XML and an answer with Code 1 give the same single Access Error!! line.
        Assert.Equal("<font size=+1 color=""darkred"">Access Error!!</font><br><br>", XMLtoHTML_2(Answer))
    End Sub
End Class
