' Stand-in for the e-Gov law API v1, a server that this machine cannot reach. It listens on
' 127.0.0.1 at the port given on its command line and answers, from the law files in laws/ (one
' file a law, named by its LawId):
'   {base}lawdata/{LawId}                    the law's full text
'   {base}articles;lawNum={…};article={…}    one main-provision Article, found by its ArticleTitle
' Anything it does not hold answers a non-zero Result/Code.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Module LawApi

    Sub Main(args As String())
        Dim Laws As New Dictionary(Of String, XmlElement)
        For Each LawFile In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "laws"), "*.xml")
            Dim Doc As New XmlDocument()
            Doc.Load(LawFile)
            Laws(Path.GetFileNameWithoutExtension(LawFile)) = Doc.DocumentElement
        Next
        Dim Listener As New HttpListener()
        Listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        Listener.Start()
        Console.WriteLine("law API stand-in on http://127.0.0.1:" & args(0) & "/api/1/")
        Do
            Dim Context = Listener.GetContext()
            Dim Body = Encoding.UTF8.GetBytes(Answer(Laws, Context.Request.RawUrl))
            Context.Response.ContentType = "application/xml; charset=utf-8"
            Context.Response.OutputStream.Write(Body, 0, Body.Length)
            Context.Response.Close()
        Loop
    End Sub

    Function Answer(Laws As Dictionary(Of String, XmlElement), RawUrl As String) As String
        Dim Request = RawUrl.Substring(RawUrl.LastIndexOf("/") + 1).Split(";"c)
        Dim Applied As String = Nothing
        If RawUrl.Contains("/lawdata/") AndAlso Laws.ContainsKey(Request(0)) Then
            Dim Law = Laws(Request(0))
            Applied = "<LawId>" & Request(0) & "</LawId>" & Law("LawNum").OuterXml & "<LawFullText>" & Law.OuterXml & "</LawFullText>"
        ElseIf Request(0) = "articles" Then
            Dim Arguments As New Dictionary(Of String, String)
            For Each Argument In Request.Skip(1)
                Dim Pair = Argument.Split("="c)
                Arguments(Pair(0)) = Uri.UnescapeDataString(Pair(1))
            Next
            For Each Law In Laws.Values
                If Law("LawNum").InnerText = Arguments("lawNum") Then
                    For Each Article As XmlElement In Law.SelectNodes("LawBody/MainProvision//Article")
                        If Article("ArticleTitle").InnerText = Arguments("article") Then
                            Applied = Law("LawNum").OuterXml & "<Article>" & Arguments("article") & "</Article><LawContents>" & Article.OuterXml & "</LawContents>"
                        End If
                    Next
                End If
            Next
        End If
        If Applied Is Nothing Then
            Return "<?xml version=""1.0"" encoding=""UTF-8""?><DataRoot><Result><Code>1</Code><Message>該当するデータがありません。</Message></Result></DataRoot>"
        End If
        Return "<?xml version=""1.0"" encoding=""UTF-8""?><DataRoot><Result><Code>0</Code><Message/></Result><ApplData>" & Applied & "</ApplData></DataRoot>"
    End Function

End Module
