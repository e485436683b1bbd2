Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Xunit
Imports 租税法令参照パレット５
Imports 租税法令参照パレット５.主要処理ルーチン

''' <summary>
''' The palette as a user starts it, in a scratch folder with no data files: it is shown, and the
''' start-up message box that offers to build the index is answered OK. The law API stand-in must
''' answer at LAWAPI_URL (tests/run starts it).
''' </summary>
Public Class StartedPalette
    Public ReadOnly Form As パレット = 租税法令参照パレット５.My.MyProject.Forms.パレット
    Public ReadOnly StartUpBoxes As List(Of String)

    Public Sub New()
        Environment.CurrentDirectory = ScratchFolder()
        StartUpBoxes = Answering(Sub()
                                     Form.Show()
                                     Do While MaxRN < 0
                                         Application.DoEvents()
                                     Loop
                                 End Sub)
    End Sub
End Class

<CollectionDefinition("palette")>
Public Class PaletteCollection
    Implements ICollectionFixture(Of StartedPalette)
End Class

Module Helpers
    Function ScratchFolder() As String
        Dim Folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>
    ''' Runs Action and answers each message box that it opens with the box's default button (OK
    ''' or Yes); returns the boxes' titles.
    ''' </summary>
    Function Answering(Action As Action) As List(Of String)
        Dim Titles As New List(Of String)
        Dim Clock As New Timer With {.Interval = 100}
        AddHandler Clock.Tick, Sub()
                                   Dim Box = Application.OpenForms.Cast(Of Form).Last()
                                   If Box.AcceptButton Is Nothing Then Exit Sub
                                   Titles.Add(Box.Text)
                                   Box.AcceptButton.PerformClick()
                               End Sub
        Clock.Start()
        Try
            Action()
        Finally
            Clock.Dispose()
        End Try
        Return Titles
    End Function

    ''' <summary>What Action writes to standard output (the browser and shell stand-ins write there).</summary>
    Function Printed(Action As Action) As String
        Dim Saved = Console.Out
        Dim Output As New StringWriter()
        Console.SetOut(Output)
        Try
            Action()
        Finally
            Console.SetOut(Saved)
        End Try
        Return Output.ToString().Trim()
    End Function

    ''' <summary>The article titles and Access Error lines of a page, in order.</summary>
    Function ArticleTitles(Page As String) As String
        Return String.Join(" ", Regex.Matches(Page, "darkred"">(第[^<]*|Access Error!!)<").Cast(Of Match).Select(Function(M) M.Groups(1).Value))
    End Function

    Function ShownPage() As String
        Return File.ReadAllText("temptemptemp.html")
    End Function
End Module
