' Runs one interactive story session at a time inside this form. LaunchStory builds a ZCPU around
' the CUI created with this form, then stays inside cpu.run until that call returns. The public
' fields and methods are the surface shared with CUI. AddText queues normalised text in
' outputQueue, and ShowOutput flushes it, paging long bursts behind a blinking more label that key
' presses advance. ReadLine and ReadChar poll inputLine and inputChar, which the key handlers
' fill, while the status rows in currStatus are drawn by ShowStatusText. LayoutWindow recomputes
' control geometry after form, panel, option or session changes.
Imports System.IO
Imports System.Threading
Imports System.Text
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsCE.Forms
Imports ZaxCS

Public Class UIForm

    ''' <summary>
    ''' Created only on Pocket PC and Nothing elsewhere, so every use first checks it for Nothing.
    ''' </summary>
    Private InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel

    ''' <summary>
    ''' Built with the form itself during field initialisation, and every ZCPU created in
    ''' LaunchStory is handed this same instance.
    ''' </summary>
    Private zui As New CUI(Me)
    ''' <summary>
    ''' Nothing means no game is loaded; LayoutWindow, EnableMenus and the menu handlers all branch
    ''' on this.
    ''' </summary>
    Private cpu As ZCPU
    Private myOptions As New COptions()

    'Shared with CUI
    Public outputQueue As New StringBuilder
    ''' <summary>
    ''' ReadLine clears this and loops until the Enter handling in KeyPress stores non-empty typed
    ''' text here.
    ''' </summary>
    Public inputLine As String
    ''' <summary>
    ''' Set on every key press the more prompt does not swallow; ReadChar clears it and waits for it
    ''' to become non-empty.
    ''' </summary>
    Public inputChar As String
    ''' <summary>
    ''' Path of the current story, reused by Restart to relaunch the same file.
    ''' </summary>
    Public storyFile As String
    ''' <summary>
    ''' Set when the form closes or Exit is chosen, and never cleared in this class; it ends the
    ''' read loops and stops LaunchStory from touching the form after run returns.
    ''' </summary>
    Public shutdown As Boolean

    'History
    Private commandHistory() As String
    ''' <summary>
    ''' Ranges from 0 to the history length; a value equal to the length means past the newest
    ''' entry, shown as an empty input line.
    ''' </summary>
    Private commandHistoryPos As Integer = 0

    'Status and windows
    Private currStatus(0) As String
    ''' <summary>
    ''' Row count the status box was last laid out for; ShowStatusText compares it with
    ''' currStatus.Length to decide whether a relayout is needed.
    ''' </summary>
    Private statusLinesDisplayed As Integer = 1
    ''' <summary>
    ''' Row count requested by SetStatusLines; it only reshapes currStatus on the next positioned
    ''' SetStatus call.
    ''' </summary>
    Private desiredStatusLines As Integer = 1
    ''' <summary>
    ''' Pixel height of one output line, measured in LayoutWindow and used as the divisor in
    ''' GetOutputVisibleLines.
    ''' </summary>
    Public outputFontHeight As Integer
    ''' <summary>
    ''' Lines of the current long paragraph still hidden below the more prompt; ShowMoreOutput
    ''' counts it down.
    ''' </summary>
    Public scrollLinesRemaining As Integer
    Public scrollLinesStartLine As Integer

    '====================================================================================================================
    ' ___                   
    '(  ,\_   /            
    '  _)_   /  _   _      
    ' (    \_(__(_(_/_/_   

    Public Shared Sub Main()
        ' My.Forms creates the default UIForm instance on first access, and Application.Run keeps
        ' the message loop going until that form closes.
        Application.Run(My.Forms.UIForm)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Options are loaded here, before the Load event runs ApplyOptions, so the first layout
        ' already uses the saved fonts and window state.
        myOptions.Load()

        'Input panel for PPC
        If IsPocketPC() Then
            InputPanel1 = New InputPanel
            ' Showing or hiding the soft keyboard changes the usable height, so the handler
            ' re-lays out the window.
            AddHandler InputPanel1.EnabledChanged, AddressOf InputPanel1_EnabledChanged
        End If
    End Sub

    ''' <summary>
    ''' Called at load and after the options dialog is accepted; LayoutWindow measures text with
    ''' these fonts, so the sizes it computes follow whatever is set here.
    ''' </summary>
    Private Sub ApplyOptions()
        txtStatus.Font = New System.Drawing.Font(FontFamily.GenericSansSerif, myOptions.StatusFontSize, FontStyle.Regular)
        txtOutput.Font = New System.Drawing.Font(FontFamily.GenericSansSerif, myOptions.StoryFontSize, FontStyle.Regular)
        If myOptions.Maximize Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' With confirm set and a game running, the player may cancel. Any running session is then
    ''' flagged and dropped, and screen, paging and history state are reset. The call waits inside
    ''' cpu.run until it returns, then clears the screen. A missing file or any exception leaves cpu
    ''' as Nothing and the logo shown.
    ''' </summary>
    Private Sub LaunchStory(ByVal filename As String, ByVal confirm As Boolean)
        Try
            If File.Exists(filename) Then
                If Not cpu Is Nothing Then
                    If confirm Then
                        If MsgBox("Your current game progress will be lost -- are you sure you wish to continue?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = vbNo Then
                            Exit Sub
                        End If
                    End If
                End If
                'End existing session
                If Not cpu Is Nothing Then
                    ' The old session's shutdown flag is set before its reference is dropped, and
                    ' the window is laid out in the no-game state.
                    cpu.shutdown = True
                    cpu = Nothing
                    LayoutWindow()
                End If
                'Begin play
                storyFile = filename
                ' initialize must run before run, and a failure in either is caught below, which
                ' shows the error message.
                cpu = New ZCPU(zui)
                cpu.initialize(storyFile)
                statusLinesDisplayed = 1
                desiredStatusLines = 1
                ReDim currStatus(0)
                currStatus(0) = ""
                txtOutput.Text = ""
                scrollLinesRemaining = 0
                scrollLinesStartLine = 0
                ' An upper bound of -1 makes an empty array; CommandHistoryAdd and the arrow-key
                ' handling treat UBound = -1 as no history.
                ReDim commandHistory(-1)
                commandHistoryPos = 0
                ' A more prompt left over from the previous story would otherwise keep swallowing
                ' key presses.
                tmrMorePrompt.Enabled = False
                lblMore.Visible = False
                LayoutWindow()
                ' Added to the recent list only after initialize succeeded, so a file that fails
                ' to load is not recorded.
                myOptions.AddMRU(storyFile)
                cpu.run()
                ' A run ended by closing the window leaves the closed form as it is.
                If shutdown Then Exit Sub
                'End game
                statusLinesDisplayed = 1
                desiredStatusLines = 1
                ReDim currStatus(0)
                currStatus(0) = ""
                txtOutput.Text = ""
                LayoutWindow()
            Else
                ' A missing file also lands in the logo state, with the error message shown after
                ' the layout pass.
                cpu = Nothing
                LayoutWindow()
                MsgBox("Unable to locate story file:" & vbCrLf & filename, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            cpu = Nothing
            LayoutWindow()
            MsgBox("Unable to load story file: " & ex.Message)
        End Try
    End Sub

    '====================================================================================================================
    '  __                    
    ' (  /  _ _. ( _  (_)  />>
    '  /  (_(_]/(_)/ /__)_ 
    ' /                    
    '(/                     

    Public Sub AddText(ByVal text As String)
        'This is the output buffer interface -- Windows has special line ending semantics.
        text = Replace(text, vbCrLf, vbLf)
        ' Normalisation order: CRLF first becomes LF so it is not doubled; bare CR then becomes
        ' LF, and every LF finally becomes CRLF. For example "a" CRLF "b" CR "c" LF "d" comes out
        ' with exactly three CRLF pairs.
        text = Replace(text, vbCr, vbLf)
        text = Replace(text, vbLf, vbCrLf)
        ' Text only accumulates here; nothing appears on screen until ShowOutput flushes the
        ' queue.
        outputQueue.Append(text)
    End Sub

    Private Delegate Sub SetControlVisibleInvoker(ByVal ctl As Control, ByVal Visible As Boolean)
    Private Delegate Sub SetControlTextInvoker(ByVal ctl As Control, ByVal text As String)

    ''' <summary>
    ''' When called off the control's thread, the method re-enters itself through Invoke on the
    ''' control's thread, so callers on any thread can use it.
    ''' </summary>
    Private Sub SetControlVisible(ByVal ctl As Control, ByVal Visible As Boolean)
        If Not ctl.InvokeRequired Then
            ctl.Visible = Visible
        Else
            ctl.Invoke(New SetControlVisibleInvoker(AddressOf SetControlVisible), New Object() {ctl, Visible})
        End If
    End Sub

    ''' <summary>
    ''' Same thread-marshalling pattern as SetControlVisible, but for the Text property.
    ''' </summary>
    Private Sub SetControlText(ByVal ctl As Control, ByVal text As String)
        If Not ctl.InvokeRequired Then
            ctl.Text = text
        Else
            ctl.Invoke(New SetControlTextInvoker(AddressOf SetControlText), New Object() {ctl, text})
        End If
    End Sub

    Private Delegate Sub ShowStatusTextInvoker()
    ''' <summary>
    ''' Each row is right-trimmed and measured against the status width less the arrow strip and a 3
    ''' pixel margin. While it is too wide, the first run of four spaces is shortened to three. The
    ''' gaps between columns narrow one space at a time until the row fits or no four-space run is
    ''' left.
    ''' </summary>
    Private Sub ShowStatusText()
        If txtStatus.InvokeRequired Then
            txtStatus.Invoke(New ShowStatusTextInvoker(AddressOf ShowStatusText))
        Else
            'Pre-size, cope with variable width fonts, lay out columns
            Dim sb As New StringBuilder
            Using g As Graphics = Me.CreateGraphics()
                Dim maxWidth As Integer = txtStatus.ClientSize.Width - SmartphoneArrowBoxWidth() - 3
                ' A changed row count resizes the status box first; passing True stops
                ' LayoutWindow from calling back into this method.
                If statusLinesDisplayed <> currStatus.Length Then
                    statusLinesDisplayed = currStatus.Length
                    LayoutWindow(True)
                End If
                For i As Integer = 0 To UBound(currStatus)
                    Dim line As String = RTrim(currStatus(i))
                    Dim size As SizeF
                    Do
                        size = g.MeasureString(line, txtStatus.Font)
                        If size.Width <= maxWidth Then Exit Do
                        If InStr(line, "    ") = 0 Then Exit Do
                        line = Replace(line, "    ", "   ", , 1)
                    Loop
                    If sb.Length > 0 Then sb.Append(vbCrLf)
                    sb.Append(line)
                Next
                txtStatus.Text = sb.ToString()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Overwrites row 0 only, leaving any further rows as they were.
    ''' </summary>
    Public Sub SetStatus(ByVal Text As String)
        currStatus(0) = Text
    End Sub

    ''' <summary>
    ''' x and y are 1-based. The array is first resized to the requested row count, keeping existing
    ''' rows, and grown further if y lies beyond it. Example: x=5, y=2, text "Score" pads row index
    ''' 1 to 10 characters with spaces, then replaces characters 5 to 9.
    ''' </summary>
    Public Sub SetStatus(ByVal x As Integer, ByVal y As Integer, ByVal text As String)
        Dim index As Integer = y - 1

        ReDim Preserve currStatus(desiredStatusLines - 1)
        If index > UBound(currStatus) Then
            ReDim Preserve currStatus(index)
        End If
        If Len(currStatus(index)) < (x + Len(text)) Then
            ' Appending "" turns a Nothing element of a newly grown row into an empty string
            ' before PadRight is applied.
            currStatus(index) = (currStatus(index) & "").PadRight(x + Len(text))
        End If
        Mid(currStatus(index), x, Len(text)) = text

    End Sub

    ''' <summary>
    ''' Takes effect on the next positioned SetStatus call, not immediately.
    ''' </summary>
    Public Sub SetStatusLines(ByVal lines As Integer)
        Me.desiredStatusLines = lines
    End Sub

    Private Delegate Sub ShowOutputInvoker()
    ''' <summary>
    ''' Runs on the output box's thread. Line counts are taken before the queue is appended. If the
    ''' new text adds fewer lines than fit on screen, the view jumps to the end and the input box is
    ''' placed. Otherwise the view is set back to the paragraph's start and the more prompt takes
    ''' over paging.
    ''' </summary>
    Public Sub ShowOutput()
        If txtOutput.InvokeRequired Then
            txtOutput.Invoke(New ShowOutputInvoker(AddressOf ShowOutput))
        Else
            'Clear starting newlines
            If txtOutput.TextLength = 0 Then
                ' Leading line breaks go straight into an empty box one pair at a time, so they
                ' are already counted in totalLines when the new paragraph is measured.
                Do While outputQueue.Length > 0 AndAlso outputQueue.ToString.StartsWith(vbCrLf)
                    txtOutput.Text &= vbCrLf
                    outputQueue.Remove(0, 2)
                Loop
            End If
            'Annoying hack for short windows scroll .. 
            Dim visibleLines As Integer = GetOutputVisibleLines()
            Dim totalLines As Integer = GetOutputTotalLines()
            Dim edgeOffset As Integer
            ' Non-zero only while the box is not yet full, for example 10 visible lines with 4 in
            ' use gives 6.
            If visibleLines > totalLines Then
                edgeOffset = visibleLines - totalLines
            End If

            'Now update
            SyncLock outputQueue
                If outputQueue.Length > 0 Then
                    TruncateOutput()
                    ScrollToEnd()
                    txtOutput.Text &= outputQueue.ToString
                    ' EM_LINESCROLL scrolls the edit control vertically by the given number of
                    ' lines, here the old total less one screen.
                    SendMessage(txtOutput.Handle, EM_LINESCROLL, 0, totalLines - visibleLines)
                    outputQueue.Length = 0
                End If
            End SyncLock
            Dim newTotalLines As Integer = GetOutputTotalLines()
            Dim paragraphLines As Integer = newTotalLines - totalLines
            If paragraphLines < visibleLines Then
                ScrollToEnd()
                PositionInputBox()
            Else
                'Scroll back to show start of paragraph or about 1.5 pages (whichever is less), 
                '   then show more prompt
                SendMessage(txtOutput.Handle, EM_LINESCROLL, 0, visibleLines - 2 - edgeOffset)
                ' Example: 10 visible lines and a 30-line paragraph give 30 - 8 - 1 = 21 lines
                ' still to page through.
                scrollLinesRemaining = paragraphLines - (visibleLines - 2) - 1
                lblMore.Visible = True
                ' While the timer is enabled, KeyDown pages the output and KeyPress swallows the
                ' key, and the input box stays hidden.
                tmrMorePrompt.Enabled = True
                txtInput.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each press scrolls one screen less one line, keeping one line of overlap. With 10 visible
    ''' lines and 21 remaining, the count goes 12, then 3, then -6, so the third press ends paging
    ''' and restores the input box.
    ''' </summary>
    Private Sub ShowMoreOutput()
        Dim visibleLines As Integer = GetOutputVisibleLines()
        SendMessage(txtOutput.Handle, EM_LINESCROLL, 0, visibleLines - 1)
        scrollLinesRemaining -= visibleLines - 1
        If scrollLinesRemaining <= 0 Then
            TruncateOutput()
            tmrMorePrompt.Enabled = False
            lblMore.Visible = False
            ScrollToEnd()
            PositionInputBox()
        End If
    End Sub

    ''' <summary>
    ''' Above 20000 characters, the text is cut at the first line break found from position Length -
    ''' 20000 onward, so roughly the last 20000 characters remain, starting at a line start. For
    ''' example, a length of 25000 searches from 5000.
    ''' </summary>
    Private Sub TruncateOutput()
        'Only truncate a scrolling window -- status windows are small enough to ignore
        If txtOutput.TextLength > 20000 Then
            Dim truncLoc As Integer = InStr(txtOutput.TextLength - 20000, txtOutput.Text, vbCrLf) + 2
            txtOutput.Text = Mid(txtOutput.Text, truncLoc)
        End If
    End Sub


    Private Delegate Sub ClearWindowInvoker(ByVal window As Integer)

    ''' <summary>
    ''' Window 0 empties the transcript, and window 1 blanks both the status box and every status
    ''' row while keeping the row count; other values do nothing.
    ''' </summary>
    Public Sub ClearWindow(ByVal window As Integer)
        If txtOutput.InvokeRequired Then
            txtOutput.Invoke(New ClearWindowInvoker(AddressOf ClearWindow), New Object() {window})
        Else
            Select Case window
                Case 0 '0 = Output
                    txtOutput.Text = ""
                Case 1 '1 = Status
                    txtStatus.Text = ""
                    For l As Integer = 0 To UBound(currStatus)
                        currStatus(l) = ""
                    Next
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The status box height is measured line height times rows. The output box fills the rest of
    ''' the client height, less the soft keyboard when it is up. The input box copies the output
    ''' colours and font so it blends into the transcript line. Any exception is swallowed.
    ''' </summary>
    Private Sub LayoutWindow(Optional ByVal NoShowStatusText As Boolean = False)
        Using g As Graphics = Me.CreateGraphics()
            Try
                'Determine sizes
                Dim height As Integer = Me.ClientSize.Height
                Dim sz As SizeF = g.MeasureString(" ", txtStatus.Font)
                ' Off Pocket PC the width runs 18 pixels past the client area, and ShowStatusText
                ' subtracts the same amount when fitting rows.
                txtStatus.Size = New Size(Me.ClientSize.Width + SmartphoneArrowBoxWidth, CInt(sz.Height) * currStatus.Length)
                If Not InputPanel1 Is Nothing AndAlso InputPanel1.Enabled Then
                    height -= InputPanel1.Bounds.Height
                End If

                txtOutput.Top = txtStatus.Height
                txtOutput.Width = txtStatus.Width
                txtOutput.Height = height - txtOutput.Top
                sz = g.MeasureString(" ", txtOutput.Font)
                outputFontHeight = CInt(sz.Height)
                txtInput.BackColor = txtOutput.BackColor
                txtInput.ForeColor = txtOutput.ForeColor
                txtInput.Width = txtOutput.Width
                txtInput.Font = txtOutput.Font

                'Logo for startup
                If Not cpu Is Nothing Then
                    ScrollToEnd()
                    PositionInputBox()
                    picLogo.Visible = False
                    txtOutput.Visible = True
                Else
                    'No cpu - no game yet
                    txtOutput.Text = ""
                    txtInput.Visible = False
                    txtOutput.Visible = False
                    picLogo.Visible = True
                    picLogo.Width = 240
                    picLogo.Height = 46
                    ' The 240 by 46 logo is centred; for example, a 240 by 268 client area places
                    ' it at (0, 111).
                    picLogo.Location = New Point((Me.ClientRectangle.Width - picLogo.Width) * 0.5, (Me.ClientRectangle.Height - picLogo.Height) * 0.5)
                End If
                ' With no game running, a layout pass returns the status area to a single empty
                ' row. During a game the rows the story wrote are kept.
                If cpu Is Nothing Then
                    statusLinesDisplayed = 1
                    desiredStatusLines = 1
                    currStatus(0) = ""
                End If
                ' True only when called from ShowStatusText, which prevents the two methods from
                ' calling each other endlessly.
                If Not NoShowStatusText Then ShowStatusText()
                EnableMenus()

            Catch ex As Exception
                'May be during initialization in which case we'll just skip it
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Zero on Pocket PC, 18 pixels on any other device.
    ''' </summary>
    Private Function SmartphoneArrowBoxWidth() As Integer
        If IsPocketPC() Then
            Return 0
        End If
        Return 18
    End Function


    ''' <summary>
    ''' The line holding the last character, minus the first visible line, gives the row within the
    ''' visible area where the text ends. For example, 40 minus 31 gives row 9, which
    ''' PositionInputBox multiplies by the line height.
    ''' </summary>
    Private Function GetOutputCurrentLine() As Integer
        Const EM_LINEFROMCHAR As Integer = &HC9
        Const EM_GETFIRSTVISIBLELINE As Integer = &HCE

        Dim result As Integer = SendMessage(txtOutput.Handle, EM_LINEFROMCHAR, txtOutput.TextLength, 0)
        result -= SendMessage(txtOutput.Handle, EM_GETFIRSTVISIBLELINE, txtOutput.TextLength, 0)
        Return result
    End Function

    Private Function GetOutputFirstVisibleLine() As Integer
        Const EM_GETFIRSTVISIBLELINE As Integer = &HCE
        Return SendMessage(txtOutput.Handle, EM_GETFIRSTVISIBLELINE, 0, 0)
    End Function

    Private Function GetOutputTotalLines() As Integer
        Const EM_GETLINECOUNT As Integer = &HBA
        Return SendMessage(txtOutput.Handle, EM_GETLINECOUNT, 0, 0)
    End Function

    ''' <summary>
    ''' Integer division truncates a partial line, so a 200 pixel box with 16 pixel lines gives 12.
    ''' </summary>
    Private Function GetOutputVisibleLines() As Integer
        Return txtOutput.Height \ outputFontHeight
    End Function

    ''' <summary>
    ''' Sends one line-step WM_VSCROLL per line; a negative offset scrolls up by its magnitude.
    ''' </summary>
    Private Sub ScrollOutputWindow(ByVal scrollOffset As Integer)
        Const WM_VSCROLL As Integer = &H115
        Const SB_LINEDOWN As Integer = 1
        Const SB_LINEUP As Integer = 0

        If scrollOffset = 0 Then Exit Sub
        Dim direction As Integer
        If scrollOffset > 0 Then
            direction = SB_LINEDOWN
        Else
            scrollOffset = -scrollOffset
            direction = SB_LINEUP
        End If

        Dim L As Integer
        For L = 1 To scrollOffset
            SendMessage(txtOutput.Handle, WM_VSCROLL, direction, 0)
        Next
    End Sub

    ''' <summary>
    ''' Puts the input box on the row where the transcript ends, just right of the unfinished last
    ''' line, with a 2 pixel gap, and gives it the remaining width. If the prompt measures 8 pixels
    ''' wide, Left becomes 10 and Width becomes the output width minus 10.
    ''' </summary>
    Private Sub PositionInputBox()
        If Me.txtOutput.Visible AndAlso Len(txtOutput.Text) > 0 Then
            Dim lastCrLf As Integer = InStrRev(txtOutput.Text, vbCrLf)
            Dim lastLine As String = Mid(txtOutput.Text, lastCrLf + 2)
            Dim line As Integer

            line = GetOutputCurrentLine()

            Dim lineHeight As Integer
            Dim g As Graphics = Me.CreateGraphics()
            lineHeight = g.MeasureString("!", txtOutput.Font).Height
            Dim lineWidth As SizeF = g.MeasureString(lastLine, txtOutput.Font)
            g.Dispose()

            txtInput.Top = line * lineHeight + txtOutput.Top
            txtInput.Width = txtOutput.Width - CInt(lineWidth.Width) - 2
            txtInput.Left = CInt(lineWidth.Width) + 2
            txtInput.Visible = True
            txtInput.SelectionStart = txtInput.TextLength
            txtInput.Focus()
            If IsPocketPC() Then
            End If
        End If
    End Sub

    Private Sub ScrollToEnd()
        Me.txtOutput.SelectionStart = txtOutput.Text.Length
        Me.txtOutput.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' Flushes status and output, hides the input box, then polls until a key press sets inputChar
    ''' or shutdown is set. A positive timeout counts loop passes, and reaching zero returns an
    ''' empty string; zero or a negative value waits without limit.
    ''' </summary>
    Public Function ReadChar(ByVal timeout As Integer) As String
        'Show
        ShowStatusText()
        ShowOutput()
        ' Cleared only after the flush, so any key pressed earlier does not satisfy this read.
        inputChar = ""
        SetControlVisible(txtInput, False)

        'Wait for input
        Do Until Len(inputChar) > 0 Or shutdown
            Wait(1)
            If timeout > 0 Then
                timeout -= 1
                If timeout = 0 Then Return ""
            End If
        Loop

        'Return 
        SetControlVisible(txtInput, True)
        Return inputChar
    End Function

    Public Function ReadLine(ByVal timeout As Integer) As String
        'Set up, show
        inputLine = ""
        ShowStatusText()
        ShowOutput()
        txtInput.Focus()
        txtInput.Text = ""
        ' Starts just past the newest entry, so the first Up press recalls the most recent
        ' command.
        commandHistoryPos = UBound(commandHistory) + 1

        'Wait for input 
        Do Until Len(inputLine) > 0 Or shutdown
            Wait(1)
            If timeout > 0 Then
                timeout -= 1
                If timeout = 0 Then Return ""
            End If
        Loop
        SetControlVisible(txtInput, True)

        'Return
        CommandHistoryAdd(inputLine)
        ' History keeps the text as typed, while the caller receives it with surrounding spaces
        ' removed.
        Return Trim(inputLine)
    End Function

    'Actions
    Public Sub QuitGame()
        'Shutdown
        cpu.shutdown = True
        cpu = Nothing

        'Reset screen
        SetStatusLines(1)
        currStatus(0) = "PocketZax"
        ClearWindow(0)
        ClearWindow(1)
        ShowStatusText()
        ' With cpu now Nothing, this pass shows the logo and resets the status area.
        LayoutWindow()
        EnableMenus()
    End Sub

    Private Sub EnableMenus()
        ' Restart and history need a running game; Recent needs at least one stored file.
        mnuRestart.Enabled = Not cpu Is Nothing
        mnuShowHistory.Enabled = Not cpu Is Nothing
        mnuRecent.Enabled = myOptions.MRU.Count > 0
    End Sub

    Private Sub CommandHistoryAdd(ByVal inputLine As String)
        If Len(inputLine) = 0 Then Exit Sub 'Ignore blank lines
        'Ignore duplicate followups
        If UBound(commandHistory) >= 0 AndAlso LCase(inputLine) = LCase(commandHistory(UBound(commandHistory))) Then Exit Sub
        'Store
        ReDim Preserve commandHistory(UBound(commandHistory) + 1)
        commandHistory(UBound(commandHistory)) = inputLine
    End Sub

    '====================================================================================================================

    Private Sub UIForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Not cpu Is Nothing Then
            ' Closing mid-game flags the session and sets shutdown, which lets the read loop and
            ' LaunchStory return without updating the form.
            cpu.shutdown = True
            cpu = Nothing
        End If
        shutdown = True
    End Sub

    Private Sub UIForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' While the more prompt is up, any key pages the output instead of editing. Otherwise Up
        ' and Down walk the history: with ["n", "take lamp"] and position 2, Up shows "take lamp",
        ' Up again shows "n", and Down twice returns to an empty line.
        If tmrMorePrompt.Enabled Then
            ShowMoreOutput()
            e.Handled = True
        ElseIf txtInput.Focused Then
            'Command history
            Select Case e.KeyCode
                Case Keys.Up
                    If commandHistoryPos > 0 Then
                        commandHistoryPos -= 1
                        txtInput.Text = commandHistory(commandHistoryPos)
                        txtInput.SelectionStart = txtInput.TextLength
                    End If
                    e.Handled = True
                Case Keys.Down
                    If commandHistoryPos <= UBound(commandHistory) Then
                        commandHistoryPos += 1
                        If commandHistoryPos > UBound(commandHistory) Then
                            txtInput.Text = ""
                        Else
                            txtInput.Text = commandHistory(commandHistoryPos)
                            txtInput.SelectionStart = txtInput.TextLength
                        End If
                    End If
                    e.Handled = True
            End Select
        End If
    End Sub

    Private Sub UIForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

        'If more prompt showing - intercept 
        If tmrMorePrompt.Enabled Then
            ' Swallowing the key here keeps a paging key from becoming inputChar or typed text.
            e.Handled = True
            Exit Sub
        End If

        'Emulator
        inputChar = e.KeyChar

        'Process input
        If txtInput.Focused Then
            Select Case e.KeyChar
                ' Enter with text echoes it after the prompt with a leading space and sets
                ' inputLine, which ends ReadLine's wait; Enter on an empty box does nothing.
                Case vbCr, vbLf
                    Dim text As String = txtInput.Text
                    If Len(text) > 0 Then
                        ' The echo becomes part of the transcript, so the history view and later
                        ' truncation include it.
                        txtOutput.Text &= " " & text & vbCrLf
                        ScrollToEnd()
                        inputLine = text
                        txtInput.Text = ""
                        txtInput.SelectionStart = txtInput.TextLength
                        txtInput.Visible = False
                    End If
                    e.Handled = True
            End Select
        End If

    End Sub

    Private Sub UIForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtStatus.BorderStyle = BorderStyle.None
        txtOutput.BorderStyle = BorderStyle.None
        txtInput.BorderStyle = BorderStyle.None
        ApplyOptions()
        LayoutWindow()
        ' The input box stays hidden until a read places it with PositionInputBox.
        txtInput.Visible = False
        Me.Show()
    End Sub

    Private Sub UIForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        LayoutWindow()
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        LayoutWindow()
    End Sub

    Private Sub txtOutput_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutput.GotFocus
        If txtInput.Visible Then
            ' Clicking into the transcript hands focus back to the input box whenever one is
            ' visible.
            txtInput.Focus()
        End If
    End Sub

    '====================================================================================================================
    ' _                 
    '(_\   _   (_       
    '  /__(_(_/_/ //_/_ 
    '           _/_                

    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        Using myForm As New OptionsForm
            With myForm
                .PutSettings(myOptions)
                ' Options are saved and applied only when the dialog returns OK.
                If .ShowDialog() = DialogResult.OK Then
                    .GetSettings(myOptions)
                    myOptions.Save()
                    ApplyOptions()
                End If
            End With
        End Using

    End Sub

    Private Sub mnuOpenStory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenStory.Click
        Dim filename As String = GetOpenFilename("Z-Machine games|*.dat;*.z3;*.z4;*.z5;*.z7;*.z8;*.blorb;*.blb;*.zblorb;*.zlb|All files|*.*")
        If Len(filename) > 0 Then
            ' The player confirms here before the session is ended, so LaunchStory is called
            ' without its confirmation.
            If Not cpu Is Nothing Then
                ' The player confirms here before the session is ended, so LaunchStory skips its
                ' own question.
                If MsgBox("Your current game progress will be lost -- are you sure you wish to continue?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = vbNo Then Exit Sub
                cpu.shutdown = True
                cpu = Nothing
                LayoutWindow()
            End If
            LaunchStory(filename, False)
        End If
    End Sub


    '====================================================================================================================
    ' _      
    '(_\   /
    '  __(_/ 
    '(/       
    Private Sub mnuRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestart.Click
        ' DefaultButton2 makes No the default answer; a Yes drops the session and relaunches the
        ' same storyFile.
        If MsgBox("Are you sure you want to restart this story?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
            cpu.shutdown = True
            cpu = Nothing
            LaunchStory(storyFile, False)
        End If
    End Sub

    '====================================================================================================================
    ' _ _
    '(_|_)o
    '  | 
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        If Not cpu Is Nothing Then
            If MsgBox("Are you sure you want to exit PocketZax?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then Exit Sub
            cpu.shutdown = True
            cpu = Nothing
        End If
        ' Set before Close so the read loops stop polling even when no game was running.
        shutdown = True
        Me.Close()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim a As New AboutForm
        ' Shown modeless, so the game window stays usable behind it.
        a.Show()
    End Sub

    '====================================================================================================================
    ' _   
    '(_)__)_ 
    ' /(/ (  

    Private Sub mnuShowHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowHistory.Click
        Dim frm As New HistoryForm
        With frm
            ' The client rectangle origin is (0, 0), so the history form lands at (10, 10) and is
            ' 20 pixels smaller in each direction.
            .Location = New Point(Me.ClientRectangle.Top + 10, Me.ClientRectangle.Left + 10)
            .Size = New Size(Me.ClientRectangle.Width - 20, Me.ClientRectangle.Height - 20)
            .txtHistory.Font = txtOutput.Font
            .txtHistory.Text = txtOutput.Text
            If Not InputPanel1 Is Nothing AndAlso InputPanel1.Enabled Then
                ' The soft keyboard is hidden before the modal history dialog opens.
                InputPanel1.Enabled = False
            End If
            .ShowDialog()
        End With
    End Sub

    '====================================================================================================================

    Private Sub tmrMorePrompt_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMorePrompt.Tick
        ' Each tick toggles visibility, making the more label blink while paging is pending.
        lblMore.Visible = Not Me.lblMore.Visible
    End Sub

    Private Sub mnuRecent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRecent.Click
        Dim form As New RecentFilesForm(myOptions)
        If Not InputPanel1 Is Nothing Then
            InputPanel1.Enabled = False
        End If
        If form.ShowDialog = DialogResult.OK Then
            ' Passes confirm as True, so LaunchStory itself asks before replacing a running game.
            LaunchStory(form.selectedStory, True)
        End If
    End Sub
End Class
