''' <summary>
''' Tests of Main's jobs. The class inherits Main to reach its Protected members; xunit makes a new
''' instance, so a fresh form with fresh line state, for each test.
''' </summary>
Public Class MainTests
    Inherits Main

    ''' <summary>
    ''' Each instance gets its own folder under the temp path, named by a new Guid, so files saved
    ''' by one test never meet another test's files.
    ''' </summary>
    Private ReadOnly sDirFinal As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    ''' <summary>
    ''' Runs before every test: the start path becomes the temp folder and the destination becomes
    ''' this instance's folder, which the assertions below read back.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(sDirFinal)
        BrideNex.My.Settings.PercorsoIniziale = Path.GetTempPath()
        BrideNex.My.Settings.PercorsoFinale = sDirFinal
    End Sub

    <Fact>
    Public Sub StartShowsSettingsAndIcon()
        ' Uses the project's default Main instance rather than Me; showing it must copy the
        ' destination setting into the label and the start setting into the open dialog.
        Dim oForm As Main = BrideNex.My.MyProject.Forms.Main
        oForm.Show()

        Assert.NotNull(oForm.Icon)
        Assert.Equal(sDirFinal, oForm.lblPercorsoDestinazione.Text)
        Assert.Equal(Path.GetTempPath(), oForm.ofdOriFile.InitialDirectory)
        oForm.Close()
    End Sub

    <Fact>
    Public Sub CompressFileJoinsLinesOfAPage()
        Dim sPage As String = Path.Combine(sDirFinal, "page.asp")
        ' A file left inside the head must not change how the next file is compressed.
        File.WriteAllLines(sPage, {"<html>", "<head>"})
        ' This call ends while still inside the head, and the next call must ignore that state.
        CompressFile(sPage, False)
        File.WriteAllLines(sPage, {"<script>", "a(); // uno", "b();"})
        ' Lines are joined with no separator, and a line comment becomes a block comment.
        Assert.Equal("<script>a(); /* uno*/b();", CompressFile(sPage, False))

        File.WriteAllLines(sPage, {"<html>", "<head>", "  <title>T</title>", "</head>", "<body>",
            "  <script type=""text/javascript"">", "    var a = ""http://x""; // uno", "  </script>",
            "  <%", "    Dim x", "  %>", "  <p><% = x %></p>", "</body>", "</html>"})

        ' HTML lines are trimmed and joined. Lines of a multi-line server block stay separated by
        ' vbCrLf, while a one-line block is joined like plain HTML.
        Assert.Equal("<html><head><title>T</title></head><body><script type=""text/javascript"">" &
            "var a = ""http://x""; /* uno*/</script><%" & vbCrLf & "Dim x" & vbCrLf & "%><p><% = x %></p></body></html>",
            CompressFile(sPage, False))

        File.WriteAllText(sPage, String.Empty)
        Assert.Equal(String.Empty, CompressFile(sPage, True))
    End Sub

    <Fact>
    Public Sub SaveWritesCompressedTextUnderChosenName()
        sFileSelCompress = Path.Combine(Path.GetTempPath(), "scelto.asp")
        txtFileOri.Text = "<p>"
        txtFileCompress.Text = "<p>uno</p>"

        ' Raises the button's Click as if the user pressed it. The saved file keeps only the
        ' chosen file name, placed in the destination folder.
        InvokeOnClick(btnSave, EventArgs.Empty)

        Assert.Equal("<p>uno</p>", File.ReadAllText(Path.Combine(sDirFinal, "scelto.asp")))
        Assert.Equal(String.Empty, txtFileOri.Text)
        Assert.Equal(String.Empty, txtFileCompress.Text)

        ' A missing destination folder keeps the text and shows a message, closed here by a timer.
        BrideNex.My.Settings.PercorsoFinale = Path.Combine(sDirFinal, "manca")
        sFileSelCompress = Path.Combine(Path.GetTempPath(), "scelto.asp")
        txtFileCompress.Text = "<p>due</p>"
        Dim oDialog As Form = Nothing
        ' The message box blocks the click. Its own message loop still fires the timer every 200
        ' ms, and the timer takes any open form other than this one as the dialog and closes it.
        Dim tmrDialog As New Timer With {.Interval = 200, .Enabled = True}
        AddHandler tmrDialog.Tick, Sub()
                                       oDialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot Me)
                                       If oDialog IsNot Nothing Then
                                           tmrDialog.Stop()
                                           oDialog.Close()
                                       End If
                                   End Sub

        InvokeOnClick(btnSave, EventArgs.Empty)
        tmrDialog.Dispose()

        Assert.NotNull(oDialog)
        Assert.Equal("<p>due</p>", txtFileCompress.Text)
    End Sub

    <Fact>
    Public Sub CountStringCountsOverlappingHits()
        ' The pattern is found at index 0 and again at index 1, so overlapping hits count twice.
        Assert.Equal(2, CountString("%%%", "%%"))
        Assert.Equal(0, CountString("<p>", "<%"))
    End Sub

    <Fact>
    Public Sub HeadLinesAreOnlyTrimmed()
        Dim bAddLine As Boolean
        CompressASP("<head>", bAddLine, False)
        CompressASP("<script>", bAddLine, False)

        ' Inside the head the line is only trimmed, and its comment is kept as written.
        Assert.Equal("var b; // due", CompressASP("  var b; // due  ", bAddLine, False))
    End Sub

    <Fact>
    Public Sub BalanceOfServerTagsDecidesAddLine()
        Dim bAddLine As Boolean
        Dim arrLines As String() = {"<% = a %>", "<%", "<% = b %>", "Dim c", "%>", "<p>"}
        ' The first line opens and closes on itself, giving False. The unclosed line gives True,
        ' which holds through a balanced line. The closing line brings it back to False.
        Dim arrExpected As Boolean() = {False, True, True, True, False, False}

        For iLoop As Integer = 0 To arrLines.Length - 1
            CompressASP(arrLines(iLoop), bAddLine, False)
            Assert.Equal(arrExpected(iLoop), bAddLine)
        Next
    End Sub
End Class
