' Fetches the main-provision articles of every law in LawCode from the law API, caches them in two
' files beside the executable, and turns a short range expression into an HTML page of the
' requested articles. ArticleNumbersSetUp downloads each law through ServerAccess2 and writes
' ArticleNumbers.csv (one packed line per article, holding its number and its former and latter
' neighbours) and LawData.txt (all Article elements, each tagged with Article_Id).
' ArticleNumbersLoad must run before any lookup: it fills the shared ArticleNumbers array, MaxRN
' and the start and end index columns of LawCode, and loads LawData. 範囲指定, 条文範囲 and 条文指定 then
' resolve an expression against that array by binary search (ArticleNumbersFind2, ordered by
' Before). ServerAccess3 renders the resolved articles from LawData, while ServerAccess4 fetches
' each one from the API in parallel batches; both build the page through the XMLtoHTML helpers,
' ParaProc, ParaProc2 and MakeParenSmaller.
Imports System.IO
Imports System.Text
Imports System.Net.Http

Module 主要処理ルーチン
    Public Const ParallelProcess As Boolean = False
    Public Const AppTitle As String = "租税法令参照パレット５"
    ''' <summary>
    ''' Every page built here starts with Header and ends with Trailer. Header leaves &lt;body&gt;
    ''' open, so the article HTML appended between the two lands inside the body. Lines are
    ''' separated with vbCr only.
    ''' </summary>
    Public Const Header As String = "<!DOCTYPE html>" & vbCr & "<html lang=""ja"">" & vbCr & "<head>" & vbCr & "<style type=""text/css"">" _
     & vbCr & "<!--" & vbCr & "body {line-height: 130%;}" & vbCr & "-->" & vbCr & "table {border-collapse: collapse;}" & vbCr & "td {border: solid 1px; padding: 0.5em;}" & vbCr & "</style>" & vbCr & "</head>" & vbCr & "<body>" & vbCr
    Public Const Trailer As String = "</body></html>" & vbCr
    Public datFile As String
    Public TargetURL As String
    Public RRR As String
    Public NF As Boolean
    Public Numerical As Byte
    Public Capital As Byte
    Public Scroll As Byte

    ''' <summary>
    ''' Set to 0 when ServerAccess4 starts and raised by each batch's size, so after a run it equals
    ''' the number of articles requested.
    ''' </summary>
    Public ProcessedCount As Long 'プログレスバー更新

    Public CurrentLawName As String = "所得税法"
    Public CurrentLawNumber As String = "昭和四十年法律第三十三号"
    Public CurrentArticleNumber As String = "第一条"
    Public CurrentLawCode As String = "340AC0000000033"

    ''' <summary>
    ''' Filled by ArticleNumbersLoad from ArticleNumbers.csv. Index 0 holds the date/time line.
    ''' Indexes 1 to MaxRN-1 hold one packed line per article, such as "01/12//11/13" (law code,
    ''' article, former and latter neighbour). MaxRN holds the "///" line. The binary searches need
    ''' these lines in ascending order as Before compares them, and the neighbour walks step through
    ''' adjacent indexes.
    ''' </summary>
    Public ArticleNumbers(0 To 6000) As String
    ''' <summary>
    ''' Index of the last loaded line; -1 means nothing is loaded. ArticleNumbersLoad only
    ''' increments it, so it counts on starting from -1.
    ''' </summary>
    Public MaxRN As Long = -1
    ''' <summary>
    ''' Holds one &lt;root&gt; with a deep copy of every main-provision Article of every law, each
    ''' tagged with Article_Id. ServerAccess3 renders straight from it without network access.
    ''' </summary>
    Public LawData As New MSXML2.DOMDocument60
    ''' <summary>
    ''' Number of articles ServerAccess4 requests concurrently before rendering them. With 30
    ''' articles the batches are indexes 0 to 11, 12 to 23 and 24 to 29.
    ''' </summary>
    Public ProcessUnit As Long = 12
    ' The law API's base address; the environment variable LAWAPI_URL points it at another server.
    Public LawApiURL As String = If(Environment.GetEnvironmentVariable("LAWAPI_URL"), "https://laws.e-gov.go.jp/api/1/")

    ''' <summary>
    ''' Column 1 is the law id used in API requests and passed around as Lcode. Column 2 is the
    ''' two-digit code that prefixes each ArticleNumbers line and each Article_Id. Columns 5 and 6
    ''' receive the first and last ArticleNumbers index of the law from ArticleNumbersLoad. Lookups
    ''' scan rows 0 to 21 only; the last row is where ArticleNumbersLoad writes when it meets the
    ''' "///" line.
    ''' </summary>
    Public LawCode(,) As String = {
        {"所法", "340AC0000000033", "01", "", "1.0", "", ""},
        {"所令", "340CO0000000096", "02", "", "1.0", "", ""},
        {"所規", "340M50000040011", "03", "", "1.0", "", ""},
        {"相法", "325AC0000000073", "04", "", "1.0", "", ""},
        {"相令", "325CO0000000071", "05", "", "1.0", "", ""},
        {"相規", "325M50000040017", "06", "", "1.0", "", ""},
        {"法法", "340AC0000000034", "07", "", "1.0", "", ""},
        {"法令", "340CO0000000097", "08", "", "1.0", "", ""},
        {"法規", "340M50000040012", "09", "", "1.0", "", ""},
        {"消法", "363AC0000000108", "10", "", "1.0", "", ""},
        {"消令", "363CO0000000360", "11", "", "1.0", "", ""},
        {"消規", "363M50000040053", "12", "", "1.0", "", ""},
        {"措法", "332AC0000000026", "13", "", "1.0", "", ""},
        {"措令", "332CO0000000043", "14", "", "1.25", "", ""},
        {"措規", "332M50000040015", "15", "", "1.25", "", ""},
        {"通法", "337AC0000000066", "16", "", "1.0", "", ""},
        {"通令", "337CO0000000135", "17", "", "1.0", "", ""},
        {"通規", "337M50000040028", "18", "", "1.0", "", ""},
        {"徴法", "334AC0000000147", "19", "", "1.0", "", ""},
        {"徴令", "334CO0000000329", "20", "", "1.0", "", ""},
        {"徴規", "337M50000040031", "21", "", "1.0", "", ""},
        {"憲法", "321CONSTITUTION", "22", "", "1.0", "", ""},
        {"", "", "//", "", "1.0", "", ""}}


    Public appPath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
    ''' <summary>
    ''' Left up to the last backslash keeps the executable's folder with its trailing backslash.
    ''' Each In and Out pair names the same file, so ArticleNumbersLoad reads exactly what
    ''' ArticleNumbersSetUp wrote.
    ''' </summary>
    Public OutFile1 As String = Strings.Left(appPath, InStrRev(appPath, "\")) & "ArticleNumbers.csv"
    Public InFile1 As String = OutFile1
    Public OutFile2 As String = Strings.Left(appPath, InStrRev(appPath, "\")) & "LawData.txt"
    Public InFile2 As String = OutFile2

    ''' <summary>
    ''' Maps a nesting depth to the law XML element name: 0 Article, 1 Paragraph, 2 Item, 3 to 11
    ''' Subitem1 to Subitem9. Any other value, negative ones too, gives Subitem10.
    ''' </summary>
    Function LevelName(LV As Integer) As String
        Select Case LV
            Case Is = 0
                LevelName = "Article"
            Case Is = 1
                LevelName = "Paragraph"
            Case Is = 2
                LevelName = "Item"
            Case Is = 3
                LevelName = "Subitem1"
            Case Is = 4
                LevelName = "Subitem2"
            Case Is = 5
                LevelName = "Subitem3"
            Case Is = 6
                LevelName = "Subitem4"
            Case Is = 7
                LevelName = "Subitem5"
            Case Is = 8
                LevelName = "Subitem6"
            Case Is = 9
                LevelName = "Subitem7"
            Case Is = 10
                LevelName = "Subitem8"
            Case Is = 11
                LevelName = "Subitem9"
            Case Else
                LevelName = "Subitem10"
        End Select
    End Function

    ''' <summary>
    ''' Inverse of LevelName; an unrecognised name yields 12, the same as Subitem10. ParaProc2 uses
    ''' it for the left margin in em and, through LevelName(LevelNum(x) + 1), to name the child
    ''' level. For example, "Item" gives 2em and children called Subitem1.
    ''' </summary>
    Function LevelNum(LN As String) As Integer
        Select Case LN
            Case Is = "Article"
                LevelNum = 0
            Case Is = "Paragraph"
                LevelNum = 1
            Case Is = "Item"
                LevelNum = 2
            Case Is = "Subitem1"
                LevelNum = 3
            Case Is = "Subitem2"
                LevelNum = 4
            Case Is = "Subitem3"
                LevelNum = 5
            Case Is = "Subitem4"
                LevelNum = 6
            Case Is = "Subitem5"
                LevelNum = 7
            Case Is = "Subitem6"
                LevelNum = 8
            Case Is = "Subitem7"
                LevelNum = 9
            Case Is = "Subitem8"
                LevelNum = 10
            Case Is = "Subitem9"
                LevelNum = 11
            Case Else
                LevelNum = 12
        End Select
    End Function

    ''' <summary>
    ''' Downloads one law's full text and tags each main-provision Article with an Article_Id made
    ''' of its two-digit code and packed article number. It then appends a deep copy to ydoc's root
    ''' element, which must already exist. It returns the ArticleTitle nodes in document order and
    ''' sets ProcTime only on success.
    ''' </summary>
    Function ServerAccess2(ThisLawId As String, ByRef ProcTime As String, ThisLawCode As String, ByRef ydoc As MSXML2.DOMDocument60) As MSXML2.IXMLDOMNodeList
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim xmlhttp As MSXML2.XMLHTTP60
        Dim RequestUrl As String
        Dim doc As MSXML2.DOMDocument60
        Dim nodes As MSXML2.IXMLDOMNodeList
        Dim node, copy, root As MSXML2.IXMLDOMNode
        Dim attr As MSXML2.IXMLDOMAttribute
        xmlhttp = New MSXML2.XMLHTTP60
        RequestUrl = LawApiURL & "lawdata/" & ThisLawId
        ' The third argument False makes the request synchronous, so send returns only after the
        ' whole response is in responseText.
        xmlhttp.open("GET", RequestUrl, False)
        ' An unreachable server, an answer that is not the API's XML, and any Result/Code other
        ' than "0" return Nothing, which makes ArticleNumbersSetUp stop before writing either file.
        Try
            xmlhttp.send()
        Catch
            ServerAccess2 = Nothing
            Exit Function
        End Try
        doc = New MSXML2.DOMDocument60
        doc.async = False
        doc.loadXML(xmlhttp.responseText)
        node = doc.selectSingleNode("//DataRoot/Result/Code")
        If node Is Nothing OrElse node.text <> "0" Then
            ServerAccess2 = Nothing
            Exit Function
        End If
        ' Only Articles under MainProvision are selected, so supplementary provisions never enter
        ' the index or LawData.
        nodes = doc.selectNodes("//DataRoot//LawFullText//MainProvision//Article/ArticleTitle")
        root = ydoc.getElementsByTagName("root")(0)
        For Each node In nodes
            ' The attribute is added to the response's Article element before importNode, so the
            ' copy in ydoc carries it. The value, for example "01/12", is the form ServerAccess3
            ' later matches in its XPath.
            attr = doc.createAttribute("Article_Id")
            attr.nodeValue = ThisLawCode & "/" & パレット.KanjiToSuuji(node.text) '文字列であること
            node.parentNode.attributes.setNamedItem(attr)
            copy = ydoc.importNode(node.parentNode, True)
            root.appendChild(copy)
        Next
        ' Str keeps a leading space for a positive number, so 523 ms becomes " 523" in the timing
        ' list written after "///".
        ProcTime = Str(Math.Round(sw.Elapsed.TotalMilliseconds))
        ServerAccess2 = nodes
    End Function

    ''' <summary>
    ''' Renders the articles named by ArticleNums from the cached LawData, without network access.
    ''' 範囲指定 resolves the expression to packed numbers, and each is matched to an Article element by
    ''' Article_Id and passed to XMLtoHTML_2_2. The progress bar advances once per article.
    ''' </summary>
    Function ServerAccess3(LawName As String, LawNum As String, Lcode As String, ArticleNums As String) As String
        Dim RS As String
        Dim LN() As String
        RS = 範囲指定(Lcode, ArticleNums)
        ' 範囲指定 returns numbers each followed by a slash, such as "12/13/". Dropping the final
        ' character before Split gives {"12", "13"} with no empty last element.
        LN = Strings.Split(Strings.Left(RS, Len(RS) - 1), "/", -1, CompareMethod.Text)
        Dim artX As String
        artX = XMLtoHTML_1(LawName, LawNum)
        With パレット.ProgressBar1
            .Maximum = UBound(LN) + 1
            .Minimum = 0
            .Value = 0
        End With
        ' Translates the law id into the two-digit Article_Id prefix; it stays "01" when Lcode
        ' matches none of rows 0 to 21.
        Dim myCode As String = "01"
        For i As Integer = 0 To 21
            If LawCode(i, 1) = Lcode Then
                myCode = LawCode(i, 2)
                Exit For
            End If
        Next
        For Each x In LN
            ' For law code "01" and article "12" this builds //Article[@Article_Id='01/12'].
            Dim xpath As String = "//Article" & "[@Article_Id='" & myCode & "/" & x & "']"
            artX = artX & XMLtoHTML_2_2(LawData.selectSingleNode(xpath))
            パレット.ProgressBar1.Value += 1
        Next
        artX = artX & XMLtoHTML_3()
        ServerAccess3 = artX
    End Function

    ''' <summary>
    ''' Renders the same kind of page as ServerAccess3 but fetches each article live from the API.
    ''' Articles are requested in batches of ProcessUnit with Parallel.For, each worker storing its
    ''' raw response in its own XMLDataStore slot, so no lock is needed. After each batch the slots
    ''' are rendered in index order, so the page follows the requested order whatever order the
    ''' responses arrive in.
    ''' </summary>
    Function ServerAccess4(LawName As String, LawNum As String, Lcode As String, ArticleNums As String) As String
        Dim RS As String
        RS = 範囲指定(Lcode, ArticleNums)
        RS = Strings.Left(RS, Len(RS) - 1)
        Dim LogicalAN() As String = Strings.Split(RS, "/", -1, CompareMethod.Text)
        Dim artX As String
        Dim XMLDataStore(0 To UBound(LogicalAN)) As String
        ProcessedCount = 0
        artX = XMLtoHTML_1(LawName, LawNum)
        With パレット.ProgressBar1
            .Maximum = UBound(LogicalAN) + 1
            .Minimum = 0
            .Value = 0
        End With
        ' Step ProcessUnit starts a batch at 0, 12, 24 and so on. K is clamped to the article
        ' count, so the last batch may be shorter.
        For J As Long = 0 To UBound(LogicalAN) Step ProcessUnit
            Dim K As Long = J + ProcessUnit
            If K > UBound(LogicalAN) + 1 Then
                K = UBound(LogicalAN) + 1
            End If
            ' The upper bound K is exclusive, so this covers J to K-1, the same span the rendering
            ' loop below reads. Parallel.For returns only when all of them have finished.
            Parallel.For(J, K,
                 Sub(I As Long)
                     Dim AN As String = パレット.NormalizeANum(LogicalAN(I))
                     Dim Res As String
                     Dim RetryCount As Long = 0
                     ' RetryCount is tested before the response is judged. So the call made when
                     ' RetryCount is 10, the eleventh, ends with the error text in the slot
                     ' whatever it returned.
                     Do
                         Res = ServerAccessAsync(LawNum, AN).Result
                         If RetryCount >= 10 Then
                             ' The stored text is not well-formed XML, so XMLtoHTML_2 finds no
                             ' Article in it and emits its own darkred error line for this
                             ' article.
                             XMLDataStore(I) = "<font size=+1 color=""royalblue"">Access Error!!</font><br><br>"
                             Exit Sub
                         End If
                         ' A response counts as failed when it is empty or contains "rejected".
                         ' ServerAccessAsync returns the empty string on any exception.
                         If Not (InStr(Res, "rejected") >= 1 Or Res = "") Then
                             Exit Do
                         End If
                         RetryCount += 1
                     Loop
                     XMLDataStore(I) = Res
                 End Sub)
            ' XMLtoHTML_2 parses each stored response and keeps only its Article element's
            ' children.
            For L As Long = J To K - 1
                artX = artX & XMLtoHTML_2(XMLDataStore(L))
            Next
            ProcessedCount += K - J
            ' The bar moves once per batch. This loop holds the calling thread until every batch
            ' is done, so Refresh is what repaints it between batches.
            With パレット.ProgressBar1
                .Value += K - J
                .Refresh() 'これは必要
            End With
        Next
        artX = artX & XMLtoHTML_3()
        ServerAccess4 = artX
    End Function

    ''' <summary>
    ''' Expands a range expression into packed article numbers, each followed by a slash. Each part
    ''' is read by 条文範囲. A following "++" adds every article stored between the previous part and
    ''' the next; a single "+" adds the next part alone. For "12++15" the result is "12/13/14/15/"
    ''' plus any branch numbers such as 13-2 stored between; for "12+15" it is "12/15/".
    ''' </summary>
    Private Function 範囲指定(Lcode As String, S As String) As String
        Dim P, Q As String
        Dim M, N, K As Long
        Dim J As Long
        範囲指定 = ""
        Q = ""
        ' Q receives what 条文範囲 left unread. S is ByVal here, so overwriting it only advances this
        ' function's own cursor.
        P = 条文範囲(Lcode, S, Q)
        S = Q
        範囲指定 = 範囲指定 & P
        If Len(S) > 0 Then
            Dim CAN As String
            ' Takes the last number of the first part, "13" from "12/13/", and finds its index M,
            ' where a later "++" starts filling.
            CAN = Strings.Left(P, Len(P) - 1)
            J = Strings.InStrRev(CAN, "/")
            CAN = Strings.Mid(CAN, J + 1)
            ArticleNumbersFind2(Lcode, CAN, M)
Back3:
            If Len(S) <= 0 Then
                GoTo Quit3
            End If
            ' All leading plus signs are dropped, so "+++15" acts like "++15".
            If Strings.Left(S, 2) = "++" Then
                Do While Strings.Left(S, 1) = "+" And Len(S) > 0
                    S = Strings.Mid(S, 2)
                Loop
                Q = ""
                P = 条文範囲(Lcode, S, Q)
                S = Q
                If Len(P) <= 0 Then
                    GoTo Quit3
                End If
                ' CAN is the first number of the new part, and its index N closes the gap. The
                ' loop adds indexes M+1 to N-1, the articles strictly between the two parts.
                CAN = Strings.Left(P, Strings.InStr(P, "/") - 1)
                ArticleNumbersFind2(Lcode, CAN, N)
                For K = M + 1 To N - 1
                    J = Strings.InStr(ArticleNumbers(K), "//")
                    CAN = Strings.Left(ArticleNumbers(K), J - 1)
                    範囲指定 = 範囲指定 & Strings.Mid(CAN, InStr(CAN, "/") + 1) & "/"
                Next
                範囲指定 = 範囲指定 & P
                ' M now holds the index of the first article of the part just added.
                M = N
            ElseIf Strings.Left(S, 1) = "+" Then
                S = Strings.Mid(S, 2)
                Q = ""
                P = 条文範囲(Lcode, S, Q)
                S = Q
                If Len(P) <= 0 Then
                    GoTo Quit3
                End If
                CAN = Strings.Left(P, Strings.InStr(P, "/") - 1)
                ArticleNumbersFind2(Lcode, CAN, N)
                範囲指定 = 範囲指定 & P
                M = N
            Else
                S = Strings.Mid(S, 2)
            End If
            If Len(S) > 0 Then
                GoTo Back3
            End If
Quit3:
        End If

    End Function

    ''' <summary>
    ''' Reads one range part from S and returns its packed numbers, each with a trailing slash,
    ''' leaving the unread rest in R. A leading run of n slashes adds up to 5n articles before the
    ''' named one; a trailing run adds up to 5n after it. A leading "*" runs from the law's first
    ''' article to the named one, and a trailing "*" from the named one to the law's last. With no
    ''' article named, "*" gives the whole law, and otherwise the law's last article is used. So
    ''' "/12" gives the five stored articles before 12, then 12.
    ''' </summary>
    Private Function 条文範囲(Lcode As String, S As String, ByRef R As String) As String
        Dim PC, PP, PF, PR As Long
        Dim SS As String
        Dim RFrom, RThru As Long
        Dim QQ As Long
        Dim XF, XC, YF, XD As Long
        Dim CF, DF, FromA, ThruA As String
        条文範囲 = ""
        R = ""
        PC = 0
        PR = 0
        If Strings.Left(S, 1) = "/" Then
            Do
                PC = PC + 1
                S = Strings.Mid(S, 2)
            Loop While Strings.Left(S, 1) = "/"
        ElseIf Strings.Left(S, 1) = "*" Then
            PR = PR + 1
            S = Strings.Mid(S, 2)
        End If
        ' Nothing named: the law's range comes from LawCode columns 5 and 6, and QQ falls on its
        ' last article.
        If Len(S) <= 0 Then
            SS = ""

            For I As Long = 0 To 21
                If Lcode = LawCode(I, 1) Then
                    RFrom = LawCode(I, 5)
                    RThru = LawCode(I, 6)
                    Exit For
                End If
            Next

            QQ = RThru
        Else
            ' 条文指定 handles dots and returns the article's number, setting QQ to its index and R to
            ' the text after it.
            SS = 条文指定(Lcode, S, R, QQ)
        End If
        S = R
        ' Suffix marks are read only after a named article, so with no article the rest stays in R
        ' for the caller.
        If Len(SS) > 0 Then
            If Strings.Left(S, 1) = "/" Then
                Do
                    PP = PP + 1
                    S = Strings.Mid(S, 2)
                Loop While Strings.Left(S, 1) = "/"
            ElseIf Strings.Left(S, 1) = "*" Then
                PF = PF + 1
                S = Strings.Mid(S, 2)
            End If
        End If
        R = S

        ' A star on either side wins over any slash runs. When both stars are present, the leading
        ' star's range is used.
        If PR = 1 Or PF = 1 Then
            For I As Long = 0 To 21
                If Lcode = LawCode(I, 1) Then
                    RFrom = LawCode(I, 5)
                    RThru = LawCode(I, 6)
                    Exit For
                End If
            Next

            ' Each entry's current number is the part between the law code and the "//":
            ' "01/12//11/13" gives "12".
            If SS = "" Then
                For ZZ As Long = RFrom To RThru
                    XF = InStr(ArticleNumbers(ZZ), "//")
                    CF = Strings.Left(ArticleNumbers(ZZ), XF - 1)
                    条文範囲 = 条文範囲 & Strings.Mid(CF, InStr(CF, "/") + 1) & "/"
                Next
            ElseIf PR = 1 Then
                For ZZ As Long = RFrom To QQ
                    XF = InStr(ArticleNumbers(ZZ), "//")
                    CF = Strings.Left(ArticleNumbers(ZZ), XF - 1)
                    条文範囲 = 条文範囲 & Strings.Mid(CF, InStr(CF, "/") + 1) & "/"
                Next
            Else
                For ZZ As Long = QQ To RThru
                    XF = InStr(ArticleNumbers(ZZ), "//")
                    CF = Strings.Left(ArticleNumbers(ZZ), XF - 1)
                    条文範囲 = 条文範囲 & Strings.Mid(CF, InStr(CF, "/") + 1) & "/"
                Next
            End If
        Else

            If PC >= 1 Then

                ' Walks back from QQ, prepending each former neighbour, and stops at the law's first
                ' article, so the list never reaches the previous law. PC = 2 adds at most 10 articles.
                For I As Long = QQ To QQ - PC * 5 + 1 Step -1

                    ' For an entry "01/12//11/13", FromA is "12" and ThruA is the former neighbour
                    ' "11". Equal values mark a law's first article, whose former neighbour is
                    ' itself.
                    XF = InStr(ArticleNumbers(I), "//")
                    CF = Strings.Left(ArticleNumbers(I), XF - 1)
                    XC = Strings.InStr(CF, "/")
                    FromA = Strings.Mid(CF, XC + 1)
                    YF = InStr(ArticleNumbers(I), "//")
                    DF = Strings.Mid(ArticleNumbers(I), YF + 2)
                    XD = Strings.InStr(DF, "/")
                    ThruA = Strings.Left(DF, XD - 1)
                    If FromA = ThruA Then
                        Exit For
                    End If
                    条文範囲 = ThruA & "/" & 条文範囲
                Next

            End If

            ' The named article goes after any prepended ones and before any appended ones.
            XF = InStr(ArticleNumbers(QQ), "//")
            CF = Strings.Left(ArticleNumbers(QQ), XF - 1)
            条文範囲 = 条文範囲 & Strings.Mid(CF, InStr(CF, "/") + 1) & "/"
            If PP >= 1 Then

                ' Appends each latter neighbour and stops at the law's last article, whose latter
                ' neighbour is itself.
                For I As Long = QQ To QQ + PP * 5 - 1

                    ' Here ThruA is the latter neighbour, "13" for "01/12//11/13".
                    XF = InStr(ArticleNumbers(I), "//")
                    CF = Strings.Left(ArticleNumbers(I), XF - 1)
                    CF = Strings.Mid(CF, InStr(CF, "/") + 1)
                    YF = InStr(ArticleNumbers(I), "//")
                    DF = Strings.Mid(ArticleNumbers(I), YF + 2)
                    XD = Strings.InStr(DF, "/")
                    ThruA = Strings.Mid(DF, XD + 1)
                    If CF = ThruA Then
                        Exit For
                    End If
                    条文範囲 = 条文範囲 & ThruA & "/"
                Next

            End If
        End If
    End Function

    ''' <summary>
    ''' Reads an article number made of digits and hyphens, such as "12" or "12-2", with optional
    ''' dot runs around it. It returns the packed number of the article it lands on, setting
    ''' IndexOfANs to its index and R to the unread rest. Each leading dot moves one stored article
    ''' back and each trailing dot one forward. So "..12" lands two before 12, "12." one after it,
    ''' and ".12." on 12 itself.
    ''' </summary>
    Private Function 条文指定(Lcode As String, S As String, ByRef R As String, ByRef IndexOfANs As Long) As String
        Dim PC As Long = 0
        Dim SS As String = ""
        Dim PGG As Long = 0
        Dim TG As String
        Dim MN As Long
        Dim FromA, ThruA As String
        Dim CF, DF, ThruB As String
        Dim XC, YF, XD As Long
        R = ""
        Dim XF As Long
        If Strings.Left(S, 1) = "." Then
            Do
                PC = PC + 1
                S = Strings.Mid(S, 2)
            Loop While Strings.Left(S, 1) = "."
        End If

' Collects characters while they are ASCII digits or hyphens. An empty S ends the loop because an
' empty TG matches neither test.
Back0:
        TG = Strings.Left(S, 1)
        If (TG >= "0" AndAlso TG <= "9") OrElse (TG = "-") Then
            SS = SS & TG
            S = Strings.Mid(S, 2)
            GoTo Back0
        End If
        If Strings.Left(S, 1) = "." Then
            Do
                PGG = PGG + 1
                S = Strings.Mid(S, 2)
            Loop While Strings.Left(S, 1) = "."
        End If
        R = S

        ' When SS is not stored, IndexOfANs is still set to the last index the binary search
        ' probed, and the walk starts from there.
        ArticleNumbersFind2(Lcode, SS, IndexOfANs)
        MN = PC - PGG
        Select Case MN
            Case Is > 0
                For I As Long = MN To 1 Step -1
                    XF = InStr(ArticleNumbers(IndexOfANs), "//")
                    CF = Strings.Left(ArticleNumbers(IndexOfANs), XF - 1)
                    XC = Strings.InStr(CF, "/")
                    FromA = Strings.Mid(CF, XC + 1)
                    YF = InStr(ArticleNumbers(IndexOfANs), "//")
                    DF = Strings.Mid(ArticleNumbers(IndexOfANs), YF + 2)
                    XD = Strings.InStr(DF, "/")
                    ThruA = Strings.Left(DF, XD - 1)
                    ThruB = Strings.Mid(DF, XD + 1)
                    ' A first article lists itself as its former neighbour, so the walk back never
                    ' passes it.
                    If FromA = ThruA Then Exit For
                    IndexOfANs = IndexOfANs - 1
                Next

            Case Is < 0
                For I As Long = 1 To 0 - MN
                    XF = InStr(ArticleNumbers(IndexOfANs), "//")
                    CF = Strings.Left(ArticleNumbers(IndexOfANs), XF - 1)
                    FromA = Strings.Mid(CF, InStr(CF, "/") + 1)
                    YF = InStr(ArticleNumbers(IndexOfANs), "//")
                    DF = Strings.Mid(ArticleNumbers(IndexOfANs), YF + 2)
                    XD = Strings.InStr(DF, "/")
                    ThruA = Strings.Left(DF, XD - 1)
                    ThruB = Strings.Mid(DF, XD + 1)
                    ' Likewise a last article lists itself as its latter neighbour, which stops
                    ' the walk forward.
                    If FromA = ThruB Then Exit For
                    IndexOfANs = IndexOfANs + 1
                Next

        End Select
        XF = InStr(ArticleNumbers(IndexOfANs), "//")
        CF = Strings.Left(ArticleNumbers(IndexOfANs), XF - 1)
        条文指定 = Strings.Mid(CF, InStr(CF, "/") + 1)
    End Function

    ''' <summary>
    ''' Rebuilds both cache files from the API. For rows 0 to 21 of LawCode it calls ServerAccess2
    ''' and writes one packed line per article to ArticleNumbers.csv. After all laws it saves the
    ''' gathered Article elements to LawData.txt. ArticleNumbersLoad must run afterwards for the new
    ''' data to be used.
    ''' </summary>
    Sub ArticleNumbersSetUp()
        Dim RT(0 To 21) As String
        Dim LawId As String
        Dim X As MSXML2.IXMLDOMNodeList
        Dim I, J As Long
        Dim CurrentAN, FormerAN, LatterAN As String
        Dim X2stream As ADODB.Stream
        Dim XX As New MSXML2.DOMDocument60
        XX.async = False
        XX.loadXML("<root></root>")
        X2stream = New ADODB.Stream
        ' Shift_JIS matches the encoding ArticleNumbersLoad reads this file with.
        X2stream.Charset = "Shift_JIS"
        X2stream.Open()
        ' This first line becomes index 0 of ArticleNumbers, which the loader and the searches
        ' skip.
        X2stream.WriteText(DateString & "/" & TimeString, ADODB.StreamWriteEnum.adWriteLine)

        I = 0
Back1:
        LawId = LawCode(I, 1)
        X = ServerAccess2(LawId, RT(I), LawCode(I, 2), XX)
        If X Is Nothing Then
            MsgBox("Access Error!!")
            X2stream.Close()
            Exit Sub
        End If

        For J = 0 To X.length - 1
            ' Titles containing から or 及び name a span of articles under one heading. They get no
            ' line of their own and are skipped over when neighbours are chosen.
            If InStr(X(J).text, "から") <= 0 And InStr(X(J).text, "及び") <= 0 Then

                CurrentAN = X(J).text
                ' The first article is its own former neighbour and the last its own latter. When
                ' the adjacent title is a span title, the next one beyond it is taken. For titles
                ' A, "B から C", D, article D gets former A.
                If J = 0 Then
                    FormerAN = X(0).text
                ElseIf InStr(X(J - 1).text, "から") > 0 Or InStr(X(J - 1).text, "及び") > 0 Then
                    FormerAN = X(J - 2).text
                Else
                    FormerAN = X(J - 1).text
                End If
                If J = X.length - 1 Then
                    LatterAN = X(X.length - 1).text
                ElseIf InStr(X(J + 1).text, "から") > 0 Or InStr(X(J + 1).text, "及び") > 0 Then
                    LatterAN = X(J + 2).text
                Else
                    LatterAN = X(J + 1).text
                End If
                X2stream.WriteText(Pack(LawId, CurrentAN, FormerAN, LatterAN), ADODB.StreamWriteEnum.adWriteLine)
            End If
        Next
        I = I + 1
        If I <= 21 Then
            GoTo Back1
        End If

        ' The "///" line marks the end for ArticleNumbersLoad and carries the per-law download
        ' times from RT.
        X2stream.WriteText("///" & String.Join("/", RT), ADODB.StreamWriteEnum.adWriteLine)
        X2stream.SaveToFile(OutFile1, ADODB.SaveOptionsEnum.adSaveCreateOverWrite)

        X2stream.Close()
        X2stream = Nothing

        Dim LXX As ADODB.Stream
        LXX = New ADODB.Stream
        LXX.Charset = "UTF-8"
        LXX.Open()
        ' XX.xml is the whole merged document, one root with every tagged Article, and becomes
        ' LawData on the next load.
        LXX.WriteText(XX.xml, ADODB.StreamWriteEnum.adWriteChar)
        LXX.SaveToFile(OutFile2, ADODB.SaveOptionsEnum.adSaveCreateOverWrite)
        LXX.Close()
    End Sub

    ''' <summary>
    ''' Builds one ArticleNumbers line from a law id and three article titles, each converted by
    ''' パレット.KanjiToSuuji. When the titles convert to 12, 11 and 13 under law code "01", the line is
    ''' "01/12//11/13".
    ''' </summary>
    Function Pack(LawId As String, CurrentAN As String, FormerAN As String, LatterAN As String) As String
        Pack = "00"
        For I As Long = 0 To 21
            If LawId = LawCode(I, 1) Then
                Pack = LawCode(I, 2) & "/"
                Exit For
            End If
        Next
        With パレット
            Pack = Pack & .KanjiToSuuji(CurrentAN) & "//" & .KanjiToSuuji(FormerAN) & "/" & .KanjiToSuuji(LatterAN)
        End With
    End Function

    ''' <summary>
    ''' Reverses Pack. The first two characters select the LawCode row, and Mid from position 4
    ''' drops the "NN/" prefix. The three numbers are split at "//" and "/" and turned back by
    ''' パレット.ConvToKansuuji. When no row matches, LawId is left as passed and the prefix stays in
    ''' the text being split.
    ''' </summary>
    Sub UnPack(PackedInfo As String, ByRef LawId As String, ByRef CurrentAN As String, ByRef FormerAN As String, ByRef LatterAN As String)
        For I As Long = 0 To 21
            If Strings.Left(PackedInfo, 2) = LawCode(I, 2) Then
                LawId = LawCode(I, 1)
                PackedInfo = Strings.Mid(PackedInfo, 4)
                Exit For
            End If
        Next
        With パレット
            CurrentAN = .ConvToKansuuji(Strings.Left(PackedInfo, InStr(PackedInfo, "//") - 1))
            PackedInfo = Strings.Mid(PackedInfo, InStr(PackedInfo, "//") + 2)
            FormerAN = .ConvToKansuuji(Strings.Left(PackedInfo, InStr(PackedInfo, "/") - 1))
            LatterAN = .ConvToKansuuji(Strings.Mid(PackedInfo, InStr(PackedInfo, "/") + 1))
        End With
    End Sub

    ''' <summary>
    ''' Loads ArticleNumbers.csv into ArticleNumbers and LawData.txt into LawData. It also records
    ''' in LawCode columns 5 and 6 the first and last index of each law's lines. It relies on the
    ''' file listing laws in LawCode row order and ending with the "///" line. A failure is only
    ''' written to the console, leaving whatever was read so far in place.
    ''' </summary>
    Sub ArticleNumbersLoad()
        Dim LoadedText As String
        Dim StartLawId As String = "00/"
        Dim LawIndex As Long = 0
        Try
            Using sr As New System.IO.StreamReader(InFile1, System.Text.Encoding.GetEncoding("Shift_JIS"))
                Do
                    LoadedText = sr.ReadLine
                    MaxRN += 1
                    ArticleNumbers(MaxRN) = LoadedText

                    If MaxRN >= 1 Then
                        ' A change of the three-character prefix starts a new law. With "01/..."
                        ' lines from index 1 and the first "02/..." at index 400, row 0 gets start
                        ' 1 and end 399, and row 1 gets start 400. At the "///" line the last
                        ' law's end is set and the loop stops.
                        If Strings.Left(LoadedText, 3) <> StartLawId Then
                            LawCode(LawIndex, 5) = MaxRN
                            If LawIndex >= 1 Then
                                LawCode(LawIndex - 1, 6) = (MaxRN - 1)
                            End If
                            If Strings.Left(LoadedText, 3) = "///" Then
                                Exit Do
                            End If
                            StartLawId = Strings.Left(LoadedText, 3)
                            LawIndex += 1
                        End If
                    End If
                Loop
            End Using
        Catch e As Exception
            Console.WriteLine(e.Message)
        End Try

        LawData.async = False
        Try
            Using reader As StreamReader = New StreamReader(InFile2, System.Text.Encoding.GetEncoding("UTF-8"))
                LawData.loadXML(reader.ReadToEnd)
            End Using
        Catch e As Exception
            Console.WriteLine(e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a kanji article title in a law and returns its former and latter neighbours as
    ''' packed numbers, using the same binary search as ArticleNumbersFind2. When the title is not
    ''' stored it returns False and sets both to Nothing.
    ''' </summary>
    Private Function ArticleNumbersFind(LawId As String, CurrentAN As String, ByRef FormerAN As String, ByRef LatterAN As String) As Boolean
        Dim TargetLawCode As String = "00"
        Dim TargetCTArNum As String = パレット.KanjiToSuuji(CurrentAN)
        For I As Long = 0 To 21
            If LawId = LawCode(I, 1) Then
                TargetLawCode = LawCode(I, 2)
                Exit For
            End If
        Next
        Dim TargetArNum As String = TargetLawCode & "/" & TargetCTArNum
        Dim IndexFrom As Long = 1
        Dim IndexThru As Long = MaxRN
        Dim IndexOfNearestAN As Long
Back2:
        IndexOfNearestAN = (IndexFrom + IndexThru) \ 2
        If TargetArNum = Strings.Left(ArticleNumbers(IndexOfNearestAN), Strings.InStr(ArticleNumbers(IndexOfNearestAN), "//") - 1) Then
            ArticleNumbersFind = True
            Dim WS As String = Strings.Mid(ArticleNumbers(IndexOfNearestAN), Strings.InStr(ArticleNumbers(IndexOfNearestAN), "//") + 2)
            FormerAN = Strings.Left(WS, InStr(WS, "/") - 1)
            LatterAN = Strings.Mid(WS, InStr(WS, "/") + 1)
        ElseIf Before(TargetArNum, Strings.Left(ArticleNumbers(IndexOfNearestAN), Strings.InStr(ArticleNumbers(IndexOfNearestAN), "//") - 1)) Then
            If IndexOfNearestAN = IndexThru Then
                ArticleNumbersFind = False
                FormerAN = Nothing
                LatterAN = Nothing
                Exit Function
            End If
            IndexThru = IndexOfNearestAN
            GoTo Back2
        Else
            If IndexOfNearestAN = IndexFrom Then
                ArticleNumbersFind = False
                FormerAN = Nothing
                LatterAN = Nothing
                Exit Function
            End If
            IndexFrom = IndexOfNearestAN
            GoTo Back2
        End If
    End Function

    ''' <summary>
    ''' Binary search of ArticleNumbers between index 1 and MaxRN for the key "code/number", ordered
    ''' by Before. It compares the key with the part of each line before "//". On a miss it returns
    ''' False but still sets IndexOfNearestAN to the last index probed, which 条文指定 and 範囲指定 use
    ''' either way.
    ''' </summary>
    Private Function ArticleNumbersFind2(LawId As String, PackedAN As String, ByRef IndexOfNearestAN As Long) As Boolean
        Dim TargetLawCode As String = "00"
        For I As Long = 0 To 21
            If LawId = LawCode(I, 1) Then
                TargetLawCode = LawCode(I, 2)
                Exit For
            End If
        Next
        Dim TargetArNum As String = TargetLawCode & "/" & PackedAN
        Dim IndexFrom As Long = 1
        Dim IndexThru As Long = MaxRN
        Dim INA As Long
Back2:
        ' Both bounds move onto the probe instead of past it, so the search ends when the probe
        ' equals the bound it would replace. With bounds 7 and 8 the probe is 7, and a key after
        ' entry 7 ends the search there.
        INA = (IndexFrom + IndexThru) \ 2
        If TargetArNum = Strings.Left(ArticleNumbers(INA), Strings.InStr(ArticleNumbers(INA), "//") - 1) Then
            ArticleNumbersFind2 = True
            IndexOfNearestAN = INA
        ElseIf Before(TargetArNum, Strings.Left(ArticleNumbers(INA), Strings.InStr(ArticleNumbers(INA), "//") - 1)) Then
            If INA = IndexThru Then
                ArticleNumbersFind2 = False
                IndexOfNearestAN = INA
                Exit Function
            End If
            IndexThru = INA
            GoTo Back2
        Else
            If INA = IndexFrom Then
                ArticleNumbersFind2 = False
                IndexOfNearestAN = INA
                Exit Function
            End If
            IndexFrom = INA
            GoTo Back2
        End If
    End Function

    ''' <summary>
    ''' Returns True when packed number X sorts at or before Y. The three-character law prefix is
    ''' compared as is. Each hyphen-ended segment is left-padded with zeros to five characters
    ''' including its hyphen, and the last segment to four. So "01/12-2" becomes "01/0012-0002" and
    ''' "01/13" becomes "01/0013": 12 sorts before 12-2, and 12-2 before 13.
    ''' </summary>
    Private Function Before(X As String, Y As String) As Boolean
        Dim XA As String = Strings.Left(X, 3)
        X = Strings.Mid(X, 4)
        Dim YA As String = Strings.Left(Y, 3)
        Y = Strings.Mid(Y, 4)
        Do While Len(X) > 0
            If InStr(X, "-") > 0 Then
                XA = XA & Right("0000" & Strings.Left(X, InStr(X, "-")), 5)
                X = Strings.Mid(X, InStr(X, "-") + 1)
            Else
                XA = XA & Right("0000" & X, 4)
                Exit Do
            End If
        Loop
        Do While Len(Y) > 0
            If InStr(Y, "-") > 0 Then
                YA = YA & Right("0000" & Strings.Left(Y, InStr(Y, "-")), 5)
                Y = Strings.Mid(Y, InStr(Y, "-") + 1)
            Else
                YA = YA & Right("0000" & Y, 4)
                Exit Do
            End If
        Loop
        Before = XA <= YA
    End Function

    ''' <summary>
    ''' Builds a whole page from one Article's child list. When PP is Nothing it returns only the
    ''' error line, without Header or Trailer.
    ''' </summary>
    Function XMLtoHTML(LM As String, LN As String, ByRef PP As MSXML2.IXMLDOMNodeList) As String
        XMLtoHTML = Header
        XMLtoHTML = XMLtoHTML & "<font size=+1 color=""royalblue"">" & LM & "（" & LN & "）" & vbCr & "</font>"
        If PP Is Nothing Then
            XMLtoHTML = "<font size=+1 color=""darkred"">Access Error!!</font><br><br>"
            Exit Function
        Else
            XMLtoHTML = XMLtoHTML & ParaProc(PP)
        End If
        XMLtoHTML = XMLtoHTML & Trailer
    End Function

    ''' <summary>
    ''' Opens a page: Header plus a darkred heading "name（number）". The caller appends article HTML
    ''' and then XMLtoHTML_3's Trailer.
    ''' </summary>
    Function XMLtoHTML_1(LM As String, LN As String) As String
        XMLtoHTML_1 = Header
        XMLtoHTML_1 = XMLtoHTML_1 & "<font size=+1 color=""darkred"">" & LM & "（" & LN & "）" & vbCr & "</font>"
    End Function

    ''' <summary>
    ''' Parses one raw article response from the API. Anything without a
    ''' DataRoot/ApplData/LawContents/Article element, including the empty string and non-XML text,
    ''' renders as the darkred error line.
    ''' </summary>
    Function XMLtoHTML_2(xmlText As String) As String
        Dim ydoc As New MSXML2.DOMDocument60
        ydoc.loadXML(xmlText)
        Dim pNode As MSXML2.IXMLDOMNode = ydoc.selectSingleNode("//DataRoot/ApplData/LawContents/Article")
        If pNode Is Nothing Then
            XMLtoHTML_2 = "<font size=+1 color=""darkred"">Access Error!!</font><br><br>"
            Exit Function
        End If
        Dim PP As MSXML2.IXMLDOMNodeList = pNode.childNodes
        XMLtoHTML_2 = ParaProc(PP) & "<br>"
    End Function

    ''' <summary>
    ''' Renders a cached Article element from LawData the same way XMLtoHTML_2 renders a downloaded
    ''' one.
    ''' </summary>
    Function XMLtoHTML_2_2(ByRef ThisArticleNode As MSXML2.IXMLDOMNode) As String
        Dim PP As MSXML2.IXMLDOMNodeList = ThisArticleNode.childNodes
        XMLtoHTML_2_2 = ParaProc(PP) & "<br>"
    End Function

    Function XMLtoHTML_3() As String
        XMLtoHTML_3 = Trailer
    End Function

    ''' <summary>
    ''' Turns an Article's children into HTML. The ArticleTitle branch opens a div and does not
    ''' close it. The first Paragraph, which shows no number, appends its sentence and the closing
    ''' tag, so the first paragraph's text runs on the title's line. Child nodes with other names
    ''' produce nothing.
    ''' </summary>
    Function ParaProc(ByRef C As MSXML2.IXMLDOMNodeList) As String
        ParaProc = ""
        For Each D As MSXML2.IXMLDOMNode In C
            Select Case D.nodeName
                Case Is = "ArticleCaption"

                    ParaProc = ParaProc & "<div style=""margin-left: 1em; font-weight: bold;"">" & vbCr
                    ParaProc = ParaProc & D.text & "</div>" & vbCr

                Case Is = "ArticleTitle"

                    ParaProc = ParaProc & "<div style=""margin-left: 1em; text-indent: -1em;"">" & vbCr
                    ParaProc = ParaProc & "<span style=""font-weight: bold;"">" & vbCr
                    ParaProc = ParaProc & Paint(D.text, "darkred") & ChrW(&H3000) & "</span>"

                Case Is = "Paragraph"
                    ' Paragraphs after the first open their own div with their ParagraphNum in
                    ' royalblue and an ideographic space.
                    If Not D.attributes.getNamedItem("Num").text = "1" Then
                        ParaProc = ParaProc & "<div style=""margin-left: 1em; text-indent: -1em;"">" & vbCr
                        ParaProc = ParaProc & "<span style=""font-weight: bold;"">" & vbCr
                        ParaProc = ParaProc & Paint(D.selectSingleNode("ParagraphNum").text, "royalblue") & ChrW(&H3000) & "</span>"
                    End If
                    ' .text gives all descendant text of ParagraphSentence joined together, so the
                    ' sentences of a paragraph become one run.
                    ParaProc = ParaProc & MakeParenSmaller(D.selectSingleNode("ParagraphSentence").text, "royalblue") & "</div>" & vbCr
                    If D.hasChildNodes Then
                        ' ParaProc2 scans every child of the Paragraph but acts only on Item and
                        ' TableStruct elements, so ParagraphNum and ParagraphSentence are not
                        ' repeated.
                        ParaProc = ParaProc & ParaProc2(D.childNodes, LevelName(LevelNum("Paragraph") + 1))
                    End If
                    ' Each List child becomes one indented line: Column 1 in purple, an
                    ' ideographic space, then Column 2.
                    Dim E As MSXML2.IXMLDOMNodeList = D.selectNodes("List")
                    For Each F In E
                        ParaProc = ParaProc & "<div style='margin-left: 2em; text-indent: -1em;'>"
                        ParaProc = ParaProc & Paint(F.selectSingleNode(".//Column[@Num='1']").text, "purple") & vbCr
                        ParaProc = ParaProc & ChrW(&H3000) & Paint(F.selectSingleNode(".//Column[@Num='2']").text, "black") & "</div>" & vbCr
                    Next
            End Select
        Next
    End Function

    Function Paint(T As String, Color As String) As String
        Paint = "<font color=""" & Color & """>" & T & "</font>"
    End Function

    ''' <summary>
    ''' Returns the CSS border style named in attribute B of the cell, or "solid" when the attribute
    ''' is absent.
    ''' </summary>
    Function Border(ByRef C As MSXML2.IXMLDOMNode, B As String) As String
        If C.attributes.getNamedItem(B) Is Nothing Then
            Border = "solid"
        Else
            Border = C.attributes.getNamedItem(B).text
        End If
    End Function

    ''' <summary>
    ''' Renders the children of C named LLN, one nesting level, and recurses into each for the next
    ''' level, indenting 1em more per level. TableStruct children become HTML tables. Children with
    ''' other names produce nothing.
    ''' </summary>
    Function ParaProc2(C As MSXML2.IXMLDOMNodeList, LLN As String) As String
        ParaProc2 = ""
        For Each D As MSXML2.IXMLDOMNode In C
            Select Case D.nodeName
                Case Is = LLN
                    ParaProc2 = ParaProc2 & "<div style=""margin-left: " & LevelNum(LLN) & "em; text-indent: -1em;"">" & vbCr
                    ParaProc2 = ParaProc2 & "<span style=""font-weight: bold;"">" & vbCr
                    ParaProc2 = ParaProc2 & Paint(D.selectSingleNode(LLN & "Title").text, "royalblue") & "</span>"
                    ' When the sentence is split into Columns, each column's Sentence texts are
                    ' joined. Column 1 is shown bold purple with its parentheses in fuchsia, and
                    ' later columns in royalblue.
                    Dim E As MSXML2.IXMLDOMNodeList = D.selectNodes(LLN & "Sentence/Column")
                    If E.length Then
                        For Each F As MSXML2.IXMLDOMNode In E
                            Dim TT As String = ""
                            For Each T As MSXML2.IXMLDOMNode In F.selectNodes("Sentence")
                                TT = TT & T.text
                            Next
                            If F.attributes.getNamedItem("Num").nodeValue = 1 Then
                                ParaProc2 = ParaProc2 & ChrW(&H3000) & "<b>" & Paint(MakeParenSmaller(TT, "fuchsia"), "purple") & "</b>"
                            Else
                                ParaProc2 = ParaProc2 & ChrW(&H3000) & MakeParenSmaller(TT, "royalblue")
                            End If
                        Next
                        ParaProc2 = ParaProc2 & "</div>" & vbCr
                    Else
                        Dim TT As String = ""
                        For Each T As MSXML2.IXMLDOMNode In D.selectNodes(LLN & "Sentence")
                            TT = TT & T.text
                        Next
                        ParaProc2 = ParaProc2 & ChrW(&H3000) & MakeParenSmaller(TT, "royalblue") & "</div>" & vbCr
                    End If
                    If D.hasChildNodes Then
                        ParaProc2 = ParaProc2 & ParaProc2(D.childNodes, LevelName(LevelNum(LLN) + 1))
                    End If
                ' Every child of Table is taken as a row, and every child of a row as a cell. Each
                ' cell's four borders come from its Border attributes, defaulting to solid, and
                ' rowspan is copied when present.
                Case Is = "TableStruct"
                    Dim E As MSXML2.IXMLDOMNodeList = D.selectNodes("Table/*")
                    ParaProc2 = ParaProc2 & "<div class='TableStruct'>" & vbCr
                    ParaProc2 = ParaProc2 & "<table class='Table'>" & vbCr
                    ParaProc2 = ParaProc2 & "<tbody>" & vbCr
                    For Each F As MSXML2.IXMLDOMNode In E
                        ParaProc2 = ParaProc2 & "<tr>" & vbCr
                        For Each G As MSXML2.IXMLDOMNode In F.childNodes
                            ParaProc2 = ParaProc2 & "<td class='col-pad' style="
                            ParaProc2 = ParaProc2 & "'border-bottom: black " & Border(G, "BorderBottom") & " 1px;"
                            ParaProc2 = ParaProc2 & " border-left: black " & Border(G, "BorderLeft") & " 1px;"
                            ParaProc2 = ParaProc2 & " border-right: black " & Border(G, "BorderRight") & " 1px;"
                            ParaProc2 = ParaProc2 & " border-top: black " & Border(G, "BorderTop") & " 1px;'"
                            If G.attributes.getNamedItem("rowspan") Is Nothing Then
                                ParaProc2 = ParaProc2 & ">" & vbCr
                            Else
                                ParaProc2 = ParaProc2 & " rowspan=" & G.attributes.getNamedItem("rowspan").text & ">" & vbCr
                            End If
                            ParaProc2 = ParaProc2 & "<div class='Sentence'>"
                            Dim TT As String = ""
                            For Each T As MSXML2.IXMLDOMNode In G.selectNodes("Sentence")
                                TT = TT & T.text
                            Next
                            ParaProc2 = ParaProc2 & TT & "</div>" & vbCr
                            ParaProc2 = ParaProc2 & "</td>"
                        Next
                        ParaProc2 = ParaProc2 & "</tr>" & vbCr
                    Next
                    ParaProc2 = ParaProc2 & "</tbody>" & vbCr
                    ParaProc2 = ParaProc2 & "</table>" & vbCr
                    ParaProc2 = ParaProc2 & "</div>" & vbCr
            End Select
        Next
    End Function

    ''' <summary>
    ''' Percent-encodes a string as UTF-8 for the request URL. ADODB writes a three-byte byte-order
    ''' mark at the start of UTF-8 text, so reading from position 3 skips it. Every byte is encoded,
    ''' ASCII included: "条" gives "%E6%9D%A1" and "A" gives "%41".
    ''' </summary>
    Function encodeUTF8(mytext As String) As String
        Dim myStream As ADODB.Stream
        myStream = New ADODB.Stream
        myStream.Open()
        myStream.Type = ADODB.StreamTypeEnum.adTypeText
        myStream.Charset = "UTF-8"
        myStream.WriteText(mytext, ADODB.StreamWriteEnum.adWriteChar)
        myStream.Position = 0
        myStream.Type = ADODB.StreamTypeEnum.adTypeBinary
        myStream.Position = 3
        Dim myBSTR As Object = myStream.Read(-1)
        myStream.Close()
        encodeUTF8 = ""
        For Each I In myBSTR
            encodeUTF8 = encodeUTF8 & "%" & Hex(I)
        Next
    End Function

    ''' <summary>
    ''' Decodes the five XML entities &amp;gt; &amp;lt; &amp;amp; &amp;quot; &amp;apos; in one
    ''' left-to-right pass; any other &amp; is copied and scanning goes on after it. Decoded text is
    ''' not rescanned, so "&amp;amp;lt;" becomes "&amp;lt;".
    ''' </summary>
    Function removeESC(mytext As String) As String
        removeESC = ""
        Do While Len(mytext) > 0
            If Strings.Left(mytext, 1) <> "&" Then
                removeESC = removeESC & Strings.Left(mytext, 1)
                mytext = Strings.Mid(mytext, 2)
            ElseIf Strings.Left(mytext, 4) = "&gt;" Then
                removeESC = removeESC & ">"
                mytext = Strings.Mid(mytext, 5)
            ElseIf Strings.Left(mytext, 4) = "&lt;" Then
                removeESC = removeESC & "<"
                mytext = Strings.Mid(mytext, 5)
            ElseIf Strings.Left(mytext, 5) = "&amp;" Then
                removeESC = removeESC & "&"
                mytext = Strings.Mid(mytext, 6)
            ElseIf Strings.Left(mytext, 6) = "&quot;" Then
                removeESC = removeESC & """"
                mytext = Strings.Mid(mytext, 7)
            ElseIf Strings.Left(mytext, 6) = "&apos;" Then
                removeESC = removeESC & "'"
                mytext = Strings.Mid(mytext, 7)
            Else
                removeESC = removeESC & "&"
                mytext = Strings.Mid(mytext, 2)
            End If
        Loop

    End Function

    ''' <summary>
    ''' Wraps each full-width parenthetical in a smaller font of ModeColor. Parentheses holding only
    ''' a number, such as "（１）" or "（ｉｉ）", stay normal size. Text from a 「 to the first 」, or to the
    ''' end when no 」 follows, is copied unchanged, so parentheses inside such quotes are not shrunk.
    ''' </summary>
    Function MakeParenSmaller(mytext As String, ModeColor As String) As String
        ' Rest receives from GetUntilRightParen the text after the matched closing parenthesis.
        ' NumFlag says whether the parenthesis held only a number.
        Dim NumFlag As Boolean
        Dim Rest As String = ""
        MakeParenSmaller = ""
Back:
        Dim ParenPos As Long = InStr(1, mytext, "（")
Back2:
        If ParenPos = 0 Then
            MakeParenSmaller = MakeParenSmaller & mytext
            Exit Function
        End If
        Dim QuotePos As Long = InStr(1, mytext, "「")
        ' A 「 at or before the next （ means the parenthesis may be quoted. Everything up to the
        ' first 」 is copied, and the search restarts on the remainder.
        If QuotePos <> 0 And ParenPos >= QuotePos Then
            QuotePos = InStr(1, mytext, "」")
            If QuotePos = 0 Then QuotePos = Len(mytext)
            MakeParenSmaller = MakeParenSmaller & Mid(mytext, 1, QuotePos)
            mytext = Mid(mytext, QuotePos + 1)
            ParenPos = InStr(1, mytext, "（")
            GoTo Back2
        End If
        Dim ParenText As String = Left(mytext, ParenPos - 1)
        ' GetUntilRightParen returns the text after the （ through its matching ）, nested pairs
        ' included. For "所得（第五条）に" the output gains "所得", the font tag, "（第五条）" and "</font>", and
        ' the loop continues on "に".
        Dim ParenTextAug As String = GetUntilRightParen(Mid(mytext, ParenPos + 1), Rest, NumFlag)
        If NumFlag = True Then
            MakeParenSmaller = MakeParenSmaller & ParenText & "（" & ParenTextAug
        Else
            MakeParenSmaller = MakeParenSmaller & ParenText & "<font size=-1 color=""" & ModeColor & """>" & "（" & ParenTextAug & "</font>"
        End If
        mytext = Rest
        GoTo Back
    End Function

    ''' <summary>
    ''' Scans from just after an opening （ to its matching ）, returning that text with the ） and
    ''' setting RR to what follows. NumFlag becomes True only when the content is a bare full-width
    ''' number or ｉ/ｖ/ｘ numeral. Nested pairs are consumed by recursion, and their own flag is
    ''' ignored. Without a closing ）, the rest of the text is returned and RR becomes empty.
    ''' </summary>
    Function GetUntilRightParen(mytext As String, ByRef RR As String, ByRef NumFlag As Boolean) As String
        Dim X As String
        GetUntilRightParen = ""
        Dim Rest As String = ""
        Dim InnerFlag As Boolean
        NumFlag = False
        Do
            X = Strings.Left(mytext, 1)
            If X = "（" Then
                ' The nested call returns through its ）, and Rest continues the scan after it.
                GetUntilRightParen = GetUntilRightParen & "（" & GetUntilRightParen(Mid(mytext, 2), Rest, InnerFlag)
                mytext = Rest
            ElseIf X = "）" Then
                GetUntilRightParen = GetUntilRightParen & "）"
                RR = Strings.Mid(mytext, 2)
                Exit Function
            ElseIf X >= "１" AndAlso X <= "９" Then
                Dim NTX As String = Strings.Left(mytext, 1)
                mytext = Strings.Mid(mytext, 2)
                Do While Len(mytext) >= 1
                    Select Case Strings.Left(mytext, 1)
                        Case "０" To "９"
                            NTX = NTX & Strings.Left(mytext, 1)
                            mytext = Strings.Mid(mytext, 2)
                        Case "）"
                            NTX = NTX & Strings.Left(mytext, 1)
                            mytext = Strings.Mid(mytext, 2)
                            ' Only a number with nothing before it in the parenthesis counts:
                            ' "１２）" sets NumFlag, "第１２）" does not.
                            If Len(GetUntilRightParen) = 0 Then
                                NumFlag = True
                            End If
                            GetUntilRightParen = GetUntilRightParen & NTX
                            RR = mytext
                            Exit Function
                        ' Any other character ends the number without being consumed, so the outer
                        ' loop handles it next.
                        Case Else
                            GetUntilRightParen = GetUntilRightParen & NTX
                            Exit Do
                    End Select
                Loop
            ElseIf X = "ｉ" OrElse X = "ｖ" OrElse X = "ｘ" Then
                Dim NTX As String = Strings.Left(mytext, 1)
                mytext = Strings.Mid(mytext, 2)
                Do While Len(mytext) >= 1
                    Select Case Strings.Left(mytext, 1)
                        Case "ｉ", "ｖ", "ｘ"
                            NTX = NTX & Strings.Left(mytext, 1)
                            mytext = Strings.Mid(mytext, 2)
                        Case "）"
                            NTX = NTX & Strings.Left(mytext, 1)
                            mytext = Strings.Mid(mytext, 2)
                            If Len(GetUntilRightParen) = 0 Then
                                NumFlag = True
                            End If
                            GetUntilRightParen = GetUntilRightParen & NTX
                            RR = mytext
                            Exit Function
                        Case Else
                            GetUntilRightParen = GetUntilRightParen & NTX
                            Exit Do
                    End Select
                Loop
            Else
                GetUntilRightParen = GetUntilRightParen & Strings.Left(mytext, 1)
                mytext = Strings.Mid(mytext, 2)
            End If
        Loop While Len(mytext) > 0

        RR = mytext
    End Function

    ''' <summary>
    ''' Requests one article by law number and article, both percent-encoded by encodeUTF8. Any
    ''' exception, including the one GetStringAsync raises for a failed status, comes back as the
    ''' empty string. ServerAccess4 treats that as a failure to retry.
    ''' </summary>
    Public Async Function ServerAccessAsync(LawNum As String, ArticleNum As String) As Task(Of String)
        Using client As New HttpClient()
            Dim RequestUrl As String
            RequestUrl = LawApiURL & "articles;lawNum="
            RequestUrl = RequestUrl & encodeUTF8(LawNum)
            RequestUrl = RequestUrl & ";article="
            RequestUrl = RequestUrl & encodeUTF8(ArticleNum)
            Dim ResultText As String
            Try
                ' ConfigureAwait(False) lets the rest of this method run on a pool thread. So a
                ' caller blocking on .Result, as ServerAccess4 does, does not wait on a context
                ' held by its own thread.
                ResultText = Await client.GetStringAsync(RequestUrl).ConfigureAwait(False)
            Catch ex As Exception
                Return ""
            End Try
            Return ResultText
        End Using
    End Function
End Module
