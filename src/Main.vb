Imports System.IO

Public Class Main


    ''' <summary>
    ''' Path of the file last compressed by btnSelectFile_Click; btnSave_Click takes its file name
    ''' for the output and clears it after a successful save.
    ''' </summary>
    Protected sFileSelCompress As String = String.Empty

    ''' <summary>
    ''' Each start/end pair below is always set to opposite values, the start flag being True while
    ''' the current line lies inside that block; as fields they keep the state from one CompressASP
    ''' call to the next.
    ''' </summary>
    Protected bStartHead As Boolean = False
    Protected bEndHead As Boolean = True


    Protected bStartAsp As Boolean = False
    Protected bEndAsp As Boolean = True

    Protected bStartJavaScript As Boolean = False
    Protected bEndJavaScript As Boolean = True

    Protected bStartCss As Boolean = False
    Protected bEndCss As Boolean = True

    Protected sDirectoryToWork As String = String.Empty

    ''' <summary>
    ''' The open dialog and the shown destination both come from application settings; btnSave_Click
    ''' and the folder batch write to the same PercorsoFinale folder.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ofdOriFile.InitialDirectory = My.Settings.PercorsoIniziale

        lblPercorsoDestinazione.Text = My.Settings.PercorsoFinale

    End Sub

    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFile.Click

        Dim sCodeCompress As String

        If (ofdOriFile.ShowDialog() = DialogResult.OK) Then

            Dim sOriFile As String = ofdOriFile.FileName
            sFileSelCompress = sOriFile

            txtFileOri.Text = File.ReadAllText(sOriFile)
            txtFileCompress.Text = String.Empty

            ' The preview passes False for bCompressHead, while the folder batch passes True.
            sCodeCompress = CompressFile(sOriFile, False)

            ' An empty result, which an empty file also gives, leaves the preview box as cleared
            ' above.
            If (Not sCodeCompress = String.Empty) Then
                txtFileCompress.Text = sCodeCompress
            End If


        End If

    End Sub

    ''' <summary>
    ''' Example: the lines "&lt;%", "x = 1", "%&gt;" give "&lt;%" &amp; vbCrLf &amp; "x = 1" &amp;
    ''' vbCrLf &amp; "%&gt;", and the next line is appended straight after "%&gt;" because the
    ''' closing line gets no break.
    ''' </summary>
    Protected Function CompressFile(ByVal sFilePath As String, ByVal bCompressHead As Boolean) As String

        Dim sReturn As String = String.Empty

        Dim sExtFile As String = Path.GetExtension(sFilePath)
        Dim bAddLine As Boolean = False

        ' Each file starts outside the head, scripts and server blocks, whatever the last file left open.
        bStartHead = False
        bEndHead = True
        bStartAsp = False
        bEndAsp = True
        bStartJavaScript = False
        bEndJavaScript = True
        bStartCss = False
        bEndCss = True

        Using sR As StreamReader = File.OpenText(sFilePath)
            ' ReadLine drops the line terminators, so every break in the result comes only from
            ' the vbCrLf added below.
            Dim sLine As String = sR.ReadLine()

            ' Lines are fed in file order; a line inside an open server block keeps its line break.
            Do While sLine IsNot Nothing
                sReturn = sReturn + CompressLine(sLine, sExtFile, bAddLine, bCompressHead)
                If bAddLine Then
                    sReturn = sReturn + vbCrLf
                End If
                sLine = sR.ReadLine()
            Loop
        End Using

        Return sReturn

    End Function

    ''' <summary>
    ''' sExtFile is received, but every line goes to CompressASP whatever the file type.
    ''' </summary>
    Protected Function CompressLine(ByVal sLine As String, ByVal sExtFile As String, ByRef bAddLine As Boolean, ByVal bCompressHead As Boolean) As String

        Return CompressASP(sLine, bAddLine, bCompressHead)

    End Function
    Protected Function CompressASP(ByVal sLine As String, ByRef bAddLine As Boolean, ByVal bCompressHead As Boolean) As String

        ' Trimming removes leading and trailing whitespace from every line, and bAddLine is
        ' cleared so only the server-block rules below can ask for a line break.
        Dim sTempLine As String = sLine.Trim()
        bAddLine = False

        Dim sSearchHead As String = "<head>"
        Dim sSearchHeadEnd As String = "</head>"

        Dim iOpenHead As Integer = CountString(sTempLine, sSearchHead)
        Dim iEndHead As Integer = CountString(sTempLine, sSearchHeadEnd)

        ' A line holding both head tags or neither leaves the head state unchanged; IndexOf
        ' matching is case-sensitive, so "<HEAD>" is not seen.
        If iOpenHead > 0 And iEndHead = 0 Then
            bStartHead = True
            bEndHead = False
        ElseIf iOpenHead = 0 And iEndHead > 0 Then
            bStartHead = False
            bEndHead = True
        End If

        ' Outside the head, lines go either to script handling or to server-block handling; inside
        ' the head they are returned only trimmed.
        If (Not bStartHead And bEndHead) Then


            Dim sSearchScript As String = "<script"
            Dim sSearchScriptEnd As String = "/script>"

            ' The open tag is searched without ">", so "<script src=...>" counts too.
            Dim iOpenScript As Integer = CountString(sTempLine, sSearchScript)
            Dim iEndScript As Integer = CountString(sTempLine, sSearchScriptEnd)

            If iOpenScript > 0 And iEndScript = 0 Then
                bStartJavaScript = True
                bEndJavaScript = False
            ElseIf iOpenScript = 0 And iEndScript > 0 Then
                bStartJavaScript = False
                bEndJavaScript = True
            End If

            ' The line that opens a script is handled here too, but the closing line has already
            ' reset the flags and goes to the server-block branch.
            If bStartJavaScript And Not bEndJavaScript Then

                'Prendo in considerazione anche le righe di codice commentate->con questo process arriva alla pagina cosi commentata alla pagina HTML
                Dim sSearchCStyle As String = "//"
                ' The comment starts at the first "//" outside quotes, so a URL in a string stays as it is.
                Dim mComment As Match = Regex.Match(sTempLine, "^(?:[^""'/\\]|\\.|""(?:[^""\\]|\\.)*""|'(?:[^'\\]|\\.)*'|/(?!/))*" + sSearchCStyle)

                If mComment.Success Then
                    sTempLine = sTempLine.Substring(0, mComment.Length - sSearchCStyle.Length) + "/*" + sTempLine.Substring(mComment.Length)
                    sTempLine = sTempLine + "*/"
                End If
            Else
                Dim sAspSearchStartTag As String = "<%"
                Dim sAspSearchEndTag As String = "%>"
                Dim iStartAspTag As Integer = CountString(sTempLine, sAspSearchStartTag)
                Dim iEndAspTag As Integer = CountString(sTempLine, sAspSearchEndTag)

                ' Comparing counts lets "<% a %> <%" (two opens, one close) open a block, while a
                ' line with equal counts keeps the previous state.
                If iStartAspTag > iEndAspTag Then
                    bAddLine = True
                    bStartAsp = True
                    bEndAsp = False
                ElseIf iEndAspTag > iStartAspTag Then
                    bAddLine = False
                    bStartAsp = False
                    bEndAsp = True
                End If

                ' Lines between the opening and closing lines have equal counts, so the flags stay
                ' open and each of them keeps its break.
                If bStartAsp And (Not bEndAsp) Then
                    bAddLine = True
                End If

            End If

        Else

            Dim bIsStartCss As Boolean = False
            Dim bIsEndCss As Boolean = False

            Dim sSearchStyle As String = "<style"
            Dim sSearchStyleEnd As String = "/script>"

            Dim iOpenStyle As Integer = CountString(sTempLine, sSearchStyle)
            Dim iEndStyle As Integer = CountString(sTempLine, sSearchStyleEnd)

            If iOpenStyle > 0 And iEndStyle = 0 Then
                bStartCss = True
                bEndCss = False
                bIsStartCss = True
            ElseIf iOpenStyle = 0 And iEndStyle > 0 Then
                bStartJavaScript = False
                bEndJavaScript = True
                bIsEndCss = True
            End If

            If bStartCss And Not bEndCss Then
                If Not bIsStartCss And Not bIsEndCss Then

                End If

            End If


        End If


        Return sTempLine

    End Function


    ''' <summary>
    ''' Counts occurrences with IndexOf, restarting one character past each match start, so
    ''' overlapping matches count: "aaa" holds "aa" twice and "%&gt;%&gt;" holds "%&gt;" twice. The
    ''' loop bound only caps the iterations, and Exit For ends the loop at the first miss.
    ''' </summary>
    Protected Function CountString(ByVal sString As String, ByVal sSearch As String) As Integer

        Dim iCountString As Integer = 0

        Dim indexStart As Integer = 0

        Dim iPosFound As Integer

        For iLoop As Integer = 0 To sString.Length

            iPosFound = sString.IndexOf(sSearch, indexStart)

            If (iPosFound >= 0) Then
                indexStart = iPosFound + 1
                iCountString = iCountString + 1
            Else
                Exit For
            End If

        Next

        Return iCountString

    End Function

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click

        ' The output keeps the source file name but goes into the PercorsoFinale folder;
        ' CreateText overwrites an existing file of that name.
        Dim sFileName As String = Path.GetFileName(sFileSelCompress)
        Dim sPathFinal As String = My.Settings.PercorsoFinale + "\" + sFileName
        Dim sFileCompress As String = txtFileCompress.Text

        Try
            Using sW As StreamWriter = File.CreateText(sPathFinal)
                sW.Write(sFileCompress)
            End Using

            ' The boxes and the selected path are cleared only after the write succeeded.
            txtFileCompress.Text = String.Empty
            txtFileOri.Text = String.Empty
            sFileSelCompress = String.Empty

        Catch ex As Exception
            ' Any failure creating or writing the file is shown in a message box and leaves the
            ' boxes filled for another try.
            MsgBox(ex.Message)

        End Try

    End Sub

    Private Sub btnSelCartella_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelCartella.Click
        sDirectoryToWork = String.Empty

        dlgFolderBrowser.SelectedPath = My.Settings.PercorsoIniziale

        If (dlgFolderBrowser.ShowDialog() = DialogResult.OK) Then
            sDirectoryToWork = dlgFolderBrowser.SelectedPath

            Try
                Dim dirToWork As New DirectoryInfo(sDirectoryToWork)
                ' GetFiles without arguments lists only the top level of the folder, so subfolders
                ' are not visited.
                Dim arrFiles As FileInfo() = dirToWork.GetFiles()

                Dim sExtFile As String
                Dim sCompress As String
                Dim sFilePath As String

                For Each item As FileInfo In arrFiles
                    sFilePath = item.FullName
                    sExtFile = item.Extension



                    ' The extension check ignores case through ToLower; every other file type is
                    ' read as text and compressed.
                    If Not sExtFile.ToLower() = ".ico" And Not sExtFile.ToLower() = ".config" Then
                        sCompress = CompressFile(sFilePath, True)
                        ' An empty result, which an empty file also gives, throws and ends the
                        ' whole batch in the catch below, while files already written stay.
                        If (sCompress = String.Empty) Then
                            Throw New Exception("Erorre compressione")
                        End If

                        'Scrittura file compresso
                        Dim sFileNameComp As String = My.Settings.PercorsoFinale + "\" + item.Name
                        Using sW As StreamWriter = File.CreateText(sFileNameComp)
                            sW.Write(sCompress)
                        End Using

                        txtFileCompress.Text = txtFileCompress.Text + vbCrLf + item.Name
                        ' The loop runs on the UI thread, so the pause and the compression block
                        ' the form until the batch ends; the name list is then replaced by the
                        ' final message.
                        Threading.Thread.Sleep(500)

                    End If


                Next

                txtFileCompress.Text = "Terminata compressione"

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

    Private Sub BackgroundWorkerCompress_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerCompress.DoWork
        Try

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
