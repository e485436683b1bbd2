''' <summary>
''' A palette form with one button per Japanese law, cabinet order and ministerial rule, which opens
''' an article either as fetched HTML in Internet Explorer or as the law's page on the e-Gov site in
''' Edge. Each law button, and the next and previous buttons, end in Process. Process stores the
''' law's name, number and code in shared variables so the navigation buttons can reuse them. When
''' first shown, the form checks that two article index files exist, builds them if needed, and then
''' fills one column of LawCode from the newest record. Helper functions convert between Arabic
''' digits and kanji numerals, and between Windows paths and file URLs.
''' </summary>
Public Class パレット
    Dim CurrentAN As String
    Dim FormerAN As String
    Dim LatterAN As String

    ''' <summary>
    ''' Win32 call used by Process to bring the new Internet Explorer window in front of this form.
    ''' </summary>
    Private Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Integer

    ''' <summary>
    ''' Anum is used only in article mode. In web mode the page opened depends on Lcode alone.
    ''' </summary>
    Sub Process(ByVal LName As String, ByVal Lnum As String, ByVal Anum As String, ByVal Lcode As String)

        ' The elapsed time is read at the end, but only into a local string.
        Dim sw = Stopwatch.StartNew()

        ' Any runtime error from here on (fetch, file write, browser launch) jumps to label 38,
        ' where its message is shown.
        On Error GoTo 38

        ' These shared values are what NEXT_BTN and PREV_BTN pass back in, so they must be set
        ' before any fetch that could fail.
        CurrentLawName = LName
        CurrentLawNumber = Lnum
        CurrentLawCode = Lcode

        If 条文モード.Checked Then
            ' The ParallelProcess flag chooses which fetch routine builds the HTML. Both routines
            ' take the same four arguments in the same order.
            Dim atext = If(ParallelProcess, ServerAccess4(LName, Lnum, Lcode, Anum), ServerAccess3(LName, Lnum, Lcode, Anum))

            Dim file_num = FreeFile()
            ' Keeps appPath up to and including its last backslash, so the temporary page sits in
            ' that folder. For example, a path ending in a program file name gives that folder's
            ' path plus temptemptemp.html. datFile is kept so FormClosing can delete the file.
            datFile = Strings.Left(appPath, InStrRev(appPath, "\", -1, vbBinaryCompare)) & "temptemptemp.html"
            ' Output mode truncates any page left by an earlier call, so only the newest article
            ' is shown.
            FileOpen(file_num, datFile, OpenMode.Output)
            PrintLine(file_num, atext)
            FileClose(file_num)

            Dim IE As SHDocVw.InternetExplorer
            ' Late-bound COM creation starts a new browser instance on every call, with no reuse
            ' of an earlier window.
            IE = CreateObject("InternetExplorer.Application")
            IE.Visible = True

            ' ウィンドウを最前面に
            SetForegroundWindow(IE.HWND)

            ' Navigate needs a file URL rather than a Windows path, so ConvertURL rewrites datFile
            ' first.
            IE.Navigate(ConvertURL(datFile))
        Else
            TargetURL = "https://laws.e-gov.go.jp/law/" & Lcode
            ' The microsoft-edge: protocol makes the shell open Edge directly, whatever the
            ' default browser is.
            CreateObject("Shell.Application").ShellExecute("microsoft-edge:" & TargetURL)
        End If
38:
        ' A normal finish also falls through this label, and then Err.Number is zero and no box
        ' appears.
        If Err.Number <> 0 Then MsgBox(Err.Description, vbMsgBoxSetForeground, AppTitle)
        Dim msg = Str(Math.Round(sw.Elapsed.TotalMilliseconds)) & "ms"
    End Sub

    ''' <summary>
    ''' Returns the first character, or an empty string when str is empty.
    ''' </summary>
    Function LeftMost(ByVal str As String) As String
        LeftMost = Strings.Left(str, 1)
    End Function

    Function ConvertURL(FN As String) As String
        ' ドライブレター
        Dim ppos As Integer
        Dim DriveLetter As String
        Dim Target As String
        Dim ConvertedURL As String

        ' With no colon, ppos is 0, DriveLetter becomes empty and the whole path goes into Target.
        ppos = InStr(1, FN, ":")

        DriveLetter = Mid(FN, 1, ppos)
        Target = Mid(FN, ppos + 1)

        ConvertedURL = "file:///" & DriveLetter

        ' Copies one character per pass and swaps backslashes for slashes. Other characters,
        ' including spaces, are not percent-encoded.
        Do While Len(Target) > 0
            If LeftMost(Target) = "\" Then
                ConvertedURL = ConvertedURL & "/"
                Target = Mid(Target, 2)
            Else
                ConvertedURL = ConvertedURL & LeftMost(Target)
                Target = Mid(Target, 2)
            End If

        Loop

        ConvertURL = ConvertedURL

    End Function

    ''' <summary>
    ''' Rewrites a typed article number as Japanese text. For example, 12-2 becomes １２－２ after
    ''' widening, and then 第十二条の二. Only the first digit run is wrapped in 第…条; later runs become
    ''' bare kanji numerals.
    ''' </summary>
    Function NormalizeANum(ByVal T As String) As String
        Dim SS As String
        Dim Tm As String
        Dim Nnum As Integer
        Dim Fph As Boolean

        SS = ""
        Fph = True
        ' Widening first means both half-width and full-width input match the full-width cases
        ' below. A half-width hyphen becomes －, for example.
        Tm = StrConv(T, vbWide)
        Do While Len(Tm) > 0
            Select Case LeftMost(Tm)
                Case "０" To "９"
                    ' Each wide digit is narrowed back so Val can read it, and the run is then
                    ' built up in decimal.
                    Nnum = Val(StrConv(LeftMost(Tm), vbNarrow))
                    Tm = Mid(Tm, 2)
                    Do While Len(Tm) > 0
                        Select Case LeftMost(Tm)
                            Case "０" To "９"
                                Nnum = Nnum * 10 + Val(StrConv(LeftMost(Tm), vbNarrow))
                                Tm = Mid(Tm, 2)
                            Case Else
                                Exit Do
                        End Select
                    Loop
                    If Fph Then
                        SS = SS & "第"
                    End If
                    SS = SS & ConvToKansuuji(Nnum)
                    If Fph Then
                        SS = SS & "条"
                        Fph = False
                    End If
                ' Both the full-width hyphen and the long-vowel mark join parts with の, as in
                ' 第十二条の二.
                Case "－", "ー"
                    SS = SS & "の"
                    Tm = Mid(Tm, 2)
                ' Full-width spaces, including widened ordinary spaces, are dropped.
                Case "　"
                    Tm = Mid(Tm, 2)
                Case Else
                    SS = SS & LeftMost(Tm)
                    Tm = Mid(Tm, 2)
            End Select
        Loop
        NormalizeANum = SS
    End Function

    ''' <summary>
    ''' Builds the kanji numeral one place at a time. For example, 1234 gives 千, leaves 234, then
    ''' gives 二百, then 三十, then 四, so the result is 千二百三十四. The one in the hundreds or tens place is
    ''' written as 百 or 十 without 一, and 0 gives an empty string.
    ''' </summary>
    Function ConvToKansuuji(Num As Long) As String
        Dim T As Double

        ConvToKansuuji = ""
        If Num >= 1000 Then
            ConvToKansuuji = ConvToKansuuji & "千"
            ' Only a single 千 is ever written, and the thousands are then stripped from Num.
            Num = Num - Int(Num / 1000) * 1000
        End If
        If Num >= 100 Then
            T = Int(Num / 100)
            If T = 0 Then
            ElseIf T = 1 Then
                ConvToKansuuji = ConvToKansuuji & "百"
            ElseIf T = 2 Then
                ConvToKansuuji = ConvToKansuuji & "二百"
            ElseIf T = 3 Then
                ConvToKansuuji = ConvToKansuuji & "三百"
            ElseIf T = 4 Then
                ConvToKansuuji = ConvToKansuuji & "四百"
            ElseIf T = 5 Then
                ConvToKansuuji = ConvToKansuuji & "五百"
            ElseIf T = 6 Then
                ConvToKansuuji = ConvToKansuuji & "六百"
            ElseIf T = 7 Then
                ConvToKansuuji = ConvToKansuuji & "七百"
            ElseIf T = 8 Then
                ConvToKansuuji = ConvToKansuuji & "八百"
            ElseIf T = 9 Then
                ConvToKansuuji = ConvToKansuuji & "九百"
            End If
            Num = Num - Int(Num / 100) * 100
        End If
        If Num >= 10 Then
            T = Int(Num / 10)
            If T = 0 Then
            ElseIf T = 1 Then
                ConvToKansuuji = ConvToKansuuji & "十"
            ElseIf T = 2 Then
                ConvToKansuuji = ConvToKansuuji & "二十"
            ElseIf T = 3 Then
                ConvToKansuuji = ConvToKansuuji & "三十"
            ElseIf T = 4 Then
                ConvToKansuuji = ConvToKansuuji & "四十"
            ElseIf T = 5 Then
                ConvToKansuuji = ConvToKansuuji & "五十"
            ElseIf T = 6 Then
                ConvToKansuuji = ConvToKansuuji & "六十"
            ElseIf T = 7 Then
                ConvToKansuuji = ConvToKansuuji & "七十"
            ElseIf T = 8 Then
                ConvToKansuuji = ConvToKansuuji & "八十"
            ElseIf T = 9 Then
                ConvToKansuuji = ConvToKansuuji & "九十"
            End If
            Num = Num - Int(Num / 10) * 10
        End If
        Select Case Num
            Case 0
            Case 1
                ConvToKansuuji = ConvToKansuuji & "一"
            Case 2
                ConvToKansuuji = ConvToKansuuji & "二"
            Case 3
                ConvToKansuuji = ConvToKansuuji & "三"
            Case 4
                ConvToKansuuji = ConvToKansuuji & "四"
            Case 5
                ConvToKansuuji = ConvToKansuuji & "五"
            Case 6
                ConvToKansuuji = ConvToKansuuji & "六"
            Case 7
                ConvToKansuuji = ConvToKansuuji & "七"
            Case 8
                ConvToKansuuji = ConvToKansuuji & "八"
            Case 9
                ConvToKansuuji = ConvToKansuuji & "九"
        End Select
    End Function
    ''' <summary>
    ''' Parses a kanji numeral built from optional 千, then hundreds, tens and units, into an
    ''' Integer. K holds the digit waiting for its place, and H holds the running total.
    ''' </summary>
    Private Function ConvToNumber(KNum As String) As Integer
        Dim H As Integer
        Dim K As Integer

        K = 0
        If Mid(KNum, 1, 1) = "千" Then
            H = 1000
            KNum = Mid(KNum, 2)
        Else
            H = 0
        End If
        Select Case Mid(KNum, 1, 1)
            Case "一"
                K = 1
                KNum = Mid(KNum, 2)
            Case "二"
                K = 2
                KNum = Mid(KNum, 2)
            Case "三"
                K = 3
                KNum = Mid(KNum, 2)
            Case "四"
                K = 4
                KNum = Mid(KNum, 2)
            Case "五"
                K = 5
                KNum = Mid(KNum, 2)
            Case "六"
                K = 6
                KNum = Mid(KNum, 2)
            Case "七"
                K = 7
                KNum = Mid(KNum, 2)
            Case "八"
                K = 8
                KNum = Mid(KNum, 2)
            Case "九"
                K = 9
                KNum = Mid(KNum, 2)
            ' A bare 百 or 十 counts as one of that unit. It is left in KNum for the checks below to
            ' consume. For example, 十二 gives K=1, then 十 adds 10, then 二 adds 2, for 12.
            Case "百", "十"
                K = 1
        End Select

        ' Worked example for 二百三十五: K=2 and then 百 give H=200. Next, 三 sets K=3 and 十 brings H to
        ' 230. Finally 五 brings H to 235.
        If Mid(KNum, 1, 1) = "百" Then
            H = H + K * 100
            K = 0
            KNum = Mid(KNum, 2)
            Select Case Mid(KNum, 1, 1)

                Case "一"
                    K = 1
                    KNum = Mid(KNum, 2)
                Case "二"
                    K = 2
                    KNum = Mid(KNum, 2)
                Case "三"
                    K = 3
                    KNum = Mid(KNum, 2)
                Case "四"
                    K = 4
                    KNum = Mid(KNum, 2)
                Case "五"
                    K = 5
                    KNum = Mid(KNum, 2)
                Case "六"
                    K = 6
                    KNum = Mid(KNum, 2)
                Case "七"
                    K = 7
                    KNum = Mid(KNum, 2)
                Case "八"
                    K = 8
                    KNum = Mid(KNum, 2)
                Case "九"
                    K = 9
                    KNum = Mid(KNum, 2)
                ' Handles 百十: 十 gives K=1 without being consumed, so the tens check below adds 10.
                Case "十"
                    K = 1
            End Select
        End If
        If Mid(KNum, 1, 1) = "十" Then
            H = H + K * 10
            K = 0
            KNum = Mid(KNum, 2)
            ' If nothing follows 十, the units stay 0. For example, 三十 gives 30.
            If KNum <> "" Then
                Select Case Mid(KNum, 1, 1)
                    Case "一"
                        K = 1
                    Case "二"
                        K = 2
                    Case "三"
                        K = 3
                    Case "四"
                        K = 4
                    Case "五"
                        K = 5
                    Case "六"
                        K = 6
                    Case "七"
                        K = 7
                    Case "八"
                        K = 8
                    Case "九"
                        K = 9
                    Case Else
                        K = 0
                End Select
                H = H + K
            End If
        Else
            ' With no 十, any pending unit digit is added directly. For example, 百 alone leaves K
            ' at 0 and gives 100, and 七 gives 7.
            H = H + K
        End If
        ConvToNumber = H
    End Function
    ''' <summary>
    ''' The rebuild and load steps run on the UI thread, so the button caption is repainted by hand
    ''' with Refresh to show progress while the form is blocked.
    ''' </summary>
    Private Sub パレット_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim ARTNUM() As String
        Dim msg As String
        Dim Ks As Long

        ' The index is rebuilt when either file is missing. It is not rebuilt when both exist but
        ' are out of date.
        If Dir(InFile1) = "" Or Dir(InFile2) = "" Then
            msg = "条文情報がないので、作成します。" & vbCr & "所要時間は通常３分程度です。"
            If MsgBox(msg, vbMsgBoxSetForeground, AppTitle) <> vbOK Then
                GoTo Fin
            End If
            メンテナンス.Text = "処理中です！"
            メンテナンス.ForeColor = Color.Black
            メンテナンス.Refresh()
            ArticleNumbersSetUp()
            メンテナンス.Text = "メンテナンス"
            メンテナンス.ForeColor = Color.White
            メンテナンス.Refresh()
        End If

        '******  ここで条文数量を読み込む
        ArticleNumbersLoad()
        ' With no index file, after a failed rebuild, nothing was loaded and the fill is skipped.
        If MaxRN < 0 Then GoTo Fin

        ' Drops the first three characters of the newest record and splits the rest on slashes.
        ' The loop below reads the first 22 fields, one per row 0 to 21 of LawCode.
        ARTNUM = Split(Mid(ArticleNumbers(MaxRN), 4), "/", -1, CompareMethod.Text)
        For Ks = 0 To 21
            ' Column 3 gets field × column 4, using Val, so any text that is not a number counts
            ' as 0. Str puts a leading space before non-negative results.
            LawCode(Ks, 3) = Str(Val(ARTNUM(Ks)) * Val(LawCode(Ks, 4)))
        Next
Fin:
    End Sub


    Private Sub メンテナンス_Click(sender As Object, e As EventArgs) Handles メンテナンス.Click
        Dim msg As String

        ' ArticleNumbers(0) is shown to the user as the last update record.
        msg = "前回は、" & ArticleNumbers(0) & "に更新しました。" & vbCr & "条文情報を更新しますか？" & vbCr & "所要時間は通常３分程度です。"
        If MsgBox(msg, vbYesNo Or vbMsgBoxSetForeground, AppTitle) = vbYes Then
            メンテナンス.Text = "処理中です！"
            メンテナンス.ForeColor = Color.Black
            メンテナンス.Refresh()
            ArticleNumbersSetUp()
            メンテナンス.Text = "メンテナンス"
            メンテナンス.ForeColor = Color.White
            メンテナンス.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Turns text such as 第十二条の二の三 into 12-2-3. The first character is skipped, and S must contain
    ''' 条 after that character, or Mid gets a negative length. Each part separated by の is converted
    ''' with ConvToNumber and joined with hyphens.
    ''' </summary>
    Public Function KanjiToSuuji(S As String) As String
        Dim SUB_S As String
        Dim K As Integer

        SUB_S = Mid(S, 2, InStr(S, "条") - 2)
        ' ConvToNumber returns an Integer, and assigning it to the String result converts it to
        ' digits.
        KanjiToSuuji = ConvToNumber(SUB_S)
        S = Mid(S, InStr(S, "条") + 1)
        ' A single の right after 条 is removed, so the first part after 条 is read by the loop.
        If Strings.Left(S, 1) = "の" Then
            S = Mid(S, 2)
        End If
Top:
        If Len(S) = 0 Then
            GoTo ENDPOINT
        End If
        K = InStr(S, "の")
        If K >= 1 Then
            SUB_S = Mid(S, 1, InStr(S, "の") - 1)
            KanjiToSuuji = KanjiToSuuji & "-" & ConvToNumber(SUB_S)
            S = Mid(S, InStr(S, "の") + 1)
            GoTo Top
        End If
        ' The last part has no trailing の and is added outside the loop. A text ending at 条 jumps
        ' past this line and returns the number alone.
        KanjiToSuuji = KanjiToSuuji & "-" & ConvToNumber(S)
ENDPOINT:
    End Function

    Private Sub パレット_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    ''' <summary>
    ''' Adds a dot after every digit run that starts with 1 to 9, before calling Process again for
    ''' the same law. For example, 12-2 becomes 12-2. and 第5条 becomes 第5.条. The box keeps the
    ''' rewritten text.
    ''' </summary>
    Private Sub NEXT_BTN_Click(sender As Object, e As EventArgs) Handles NEXT_BTN.Click
        Dim NW As String
        Dim NNW As String

        NW = 条文番号.Text
        NNW = ""
        Do While Len(NW) > 0
            Select Case Strings.Left(NW, 1)
                ' A leading 0 does not start a run. It is copied by Case Else, so 05 becomes 05.
                Case "1" To "9"
                    NNW = NNW & Strings.Left(NW, 1)
                    NW = Mid(NW, 2)
                    Do While Len(NW) > 0
                        Select Case Strings.Left(NW, 1)
                            Case "0" To "9", "-"
                                NNW = NNW & Strings.Left(NW, 1)
                                NW = Mid(NW, 2)
                            Case Else
                                Exit Do
                        End Select
                    Loop
                    NNW = NNW & "."
                Case Else
                    NNW = NNW & Strings.Left(NW, 1)
                    NW = Mid(NW, 2)
            End Select
        Loop
        With 条文番号
            .Text = NNW
            .Refresh()
        End With
        Process(CurrentLawName, CurrentLawNumber, NNW, CurrentLawCode)
    End Sub

    ''' <summary>
    ''' Mirror of NEXT_BTN that puts the dot before each run instead. For example, 12-2 becomes
    ''' .12-2, which is then sent to Process for the same law.
    ''' </summary>
    Private Sub PREV_BTN_Click(sender As Object, e As EventArgs) Handles PREV_BTN.Click
        Dim NW As String
        Dim NNW As String

        NW = 条文番号.Text
        NNW = ""
        Do While Len(NW) > 0
            Select Case Strings.Left(NW, 1)
                Case "1" To "9"
                    NNW = NNW & "." & Strings.Left(NW, 1)
                    NW = Mid(NW, 2)
                    Do While Len(NW) > 0
                        Select Case Strings.Left(NW, 1)
                            Case "0" To "9", "-"
                                NNW = NNW & Strings.Left(NW, 1)
                                NW = Mid(NW, 2)
                            Case Else
                                Exit Do
                        End Select
                    Loop
                Case Else
                    NNW = NNW & Strings.Left(NW, 1)
                    NW = Mid(NW, 2)
            End Select
        Loop
        With 条文番号
            .Text = NNW
            .Refresh()
        End With
        Process(CurrentLawName, CurrentLawNumber, NNW, CurrentLawCode)

    End Sub

    ''' <summary>
    ''' Each law button passes the law's fixed name, its promulgation number and its code, together
    ''' with the article number currently in the text box.
    ''' </summary>
    Private Sub 所法_Click(sender As Object, e As EventArgs) Handles 所法.Click
        Process("所得税法", "昭和四十年法律第三十三号", 条文番号.Text, "340AC0000000033")
    End Sub

    Private Sub 所令_Click(sender As Object, e As EventArgs) Handles 所令.Click
        Process("所得税法施行令", "昭和四十年政令第九十六号", 条文番号.Text, "340CO0000000096")
    End Sub

    Private Sub 所規_Click(sender As Object, e As EventArgs) Handles 所規.Click
        Process("所得税法施行規則", "昭和四十年大蔵省令第十一号", 条文番号.Text, "340M50000040011")
    End Sub

    Private Sub 相法_Click(sender As Object, e As EventArgs) Handles 相法.Click
        Process("相続税法", "昭和二十五年法律第七十三号", 条文番号.Text, "325AC0000000073")
    End Sub

    Private Sub 相令_Click(sender As Object, e As EventArgs) Handles 相令.Click
        Process("相続税法施行令", "昭和二十五年政令第七十一号", 条文番号.Text, "325CO0000000071")
    End Sub

    Private Sub 相規_Click(sender As Object, e As EventArgs) Handles 相規.Click
        Process("相続税法施行規則", "昭和二十五年大蔵省令第十七号", 条文番号.Text, "325M50000040017")
    End Sub

    Private Sub 法法_Click(sender As Object, e As EventArgs) Handles 法法.Click
        Process("法人税法", "昭和四十年法律第三十四号", 条文番号.Text, "340AC0000000034")
    End Sub

    Private Sub 法令_Click(sender As Object, e As EventArgs) Handles 法令.Click
        Process("法人税法施行令", "昭和四十年政令第九十七号", 条文番号.Text, "340CO0000000097")
    End Sub

    Private Sub 法規_Click(sender As Object, e As EventArgs) Handles 法規.Click
        Process("法人税法施行規則", "昭和四十年大蔵省令第十二号", 条文番号.Text, "340M50000040012")
    End Sub

    Private Sub 消法_Click(sender As Object, e As EventArgs) Handles 消法.Click
        Process("消費税法", "昭和六十三年法律第百八号", 条文番号.Text, "363AC0000000108")
    End Sub

    Private Sub 消令_Click(sender As Object, e As EventArgs) Handles 消令.Click
        Process("消費税法施行令", "昭和六十三年政令第三百六十号", 条文番号.Text, "363CO0000000360")
    End Sub

    Private Sub 消規_Click(sender As Object, e As EventArgs) Handles 消規.Click
        Process("消費税法施行規則", "昭和六十三年大蔵省令第五十三号", 条文番号.Text, "363M50000040053")
    End Sub

    Private Sub 措法_Click(sender As Object, e As EventArgs) Handles 措法.Click
        Process("租税特別措置法", "昭和三十二年法律第二十六号", 条文番号.Text, "332AC0000000026")
    End Sub

    Private Sub 措令_Click(sender As Object, e As EventArgs) Handles 措令.Click
        Process("租税特別措置法施行令", "昭和三十二年政令第四十三号", 条文番号.Text, "332CO0000000043")
    End Sub

    Private Sub 措規_Click(sender As Object, e As EventArgs) Handles 措規.Click
        Process("租税特別措置法施行規則", "昭和三十二年大蔵省令第十五号", 条文番号.Text, "332M50000040015")
    End Sub

    Private Sub 通法_Click(sender As Object, e As EventArgs) Handles 通法.Click
        Process("国税通則法", "昭和三十七年法律第六十六号", 条文番号.Text, "337AC0000000066")
    End Sub

    Private Sub 通令_Click(sender As Object, e As EventArgs) Handles 通令.Click
        Process("国税通則法施行令", "昭和三十七年政令第百三十五号", 条文番号.Text, "337CO0000000135")
    End Sub

    Private Sub 通規_Click(sender As Object, e As EventArgs) Handles 通規.Click
        Process("国税通則法施行規則", "昭和三十七年大蔵省令第二十八号", 条文番号.Text, "337M50000040028")
    End Sub

    Private Sub 徴法_Click(sender As Object, e As EventArgs) Handles 徴法.Click
        Process("国税徴収法", "昭和三十四年法律第百四十七号", 条文番号.Text, "334AC0000000147")
    End Sub

    Private Sub 徴令_Click(sender As Object, e As EventArgs) Handles 徴令.Click
        Process("国税徴収法施行令", "昭和三十四年政令第三百二十九号", 条文番号.Text, "334CO0000000329")
    End Sub

    Private Sub 徴規_Click(sender As Object, e As EventArgs) Handles 徴規.Click
        Process("国税徴収法施行規則", "昭和三十七年大蔵省令第三十一号", 条文番号.Text, "337M50000040031")
    End Sub

    Private Sub 憲法_Click(sender As Object, e As EventArgs) Handles 憲法.Click
        Process("日本国憲法", "昭和二十一年憲法", 条文番号.Text, "321CONSTITUTION")
    End Sub

    ''' <summary>
    ''' Opens the e-Gov site's front page in Edge and calls Process only indirectly, so the shared
    ''' Current values stay unchanged.
    ''' </summary>
    Private Sub その他_Click(sender As Object, e As EventArgs) Handles その他.Click
        CreateObject("Shell.Application").ShellExecute("microsoft-edge:https://laws.e-gov.go.jp/")
    End Sub

    Private Sub パレット_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' datFile names the temporary page only after an article-mode call. Otherwise InStrRev
        ' returns 0 and nothing is deleted.
        If InStrRev(datFile, "temptemptemp.html") <> 0 Then
            Kill(datFile)
        End If
    End Sub

End Class
