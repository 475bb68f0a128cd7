''' <summary>
''' A read-only viewer whose keys scroll the history text box.
''' </summary>
Public Class HistoryForm

    ''' <summary>
    ''' The text box never keeps focus, so scrolling is done by messages instead of by the caret.
    ''' </summary>
    Private Sub txtHistory_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHistory.GotFocus

        ' Set focus to our hidden control, so that the keynav cannot get here
        txtFocus.Focus()
    End Sub

    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Close with escape key
                Me.Close()
                e.Handled = True
            Case Keys.Up
                ' Simulating the up arrow keypress using a API call to send the moveup message to the textbox 
                SendMessage(txtHistory.Handle, WM_VSCROLL, SB_LINEUP, 0)
                e.Handled = True
            Case Keys.Down
                ' Simulating the down arrow keypress using a API call to send the movedown message 
                SendMessage(txtHistory.Handle, WM_VSCROLL, SB_LINEDOWN, 0)
                e.Handled = True
            Case Keys.PageUp
                SendMessage(txtHistory.Handle, WM_VSCROLL, SB_PAGEUP, 0)
                e.Handled = True
            Case Keys.PageDown
                SendMessage(txtHistory.Handle, WM_VSCROLL, SB_PAGEDOWN, 0)
                e.Handled = True
            Case Keys.Left, Keys.Right
                ' Swallow these, otherwise the screen jumps around...
                e.Handled = True
        End Select
    End Sub

    Private Sub Form_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Close with enter key

        Select Case e.KeyChar
            Case vbCr, vbLf, vbBack
                Me.Close()
        End Select
        ' Every key press is marked handled, so none reaches the controls. Enter, line feed and
        ' Backspace also close the form.
        e.Handled = True
    End Sub

    Private Sub HistoryForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Keep text visible & wordwrapped

        txtHistory.SelectionStart = txtHistory.TextLength
        ' Moving the caret to the end shows the newest text each time the form is activated.
        txtHistory.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' Moves the focus sink off-screen while keeping it focusable.
    ''' </summary>
    Private Sub HistoryForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Can't really clean this
        txtFocus.Top = -999
    End Sub
End Class
