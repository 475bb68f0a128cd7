' Stand-in for the Windows CE device's edit control messages: coredll.c hands SendMessage here,
' and the answer is worked out from the public members of the TextBox that owns the handle.
' Kept out of the Microsoft.WindowsCE.Forms namespace, which PocketZax imports.
Namespace Global.WindowsCEStandIn
    Public NotInheritable Class EditControl
        Private Const EM_LINESCROLL As Integer = &HB6
        Private Const EM_GETLINECOUNT As Integer = &HBA
        Private Const EM_LINEFROMCHAR As Integer = &HC9
        Private Const EM_GETFIRSTVISIBLELINE As Integer = &HCE
        Private Const WM_VSCROLL As Integer = &H115

        Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
            Dim box As TextBoxBase = TryCast(Control.FromHandle(hWnd), TextBoxBase)
            If box Is Nothing Then Return IntPtr.Zero
            Select Case msg
                Case EM_GETLINECOUNT
                    Return New IntPtr(LineFromChar(box, box.TextLength) + 1)
                Case EM_LINEFROMCHAR
                    Return New IntPtr(LineFromChar(box, wParam.ToInt32()))
                Case EM_GETFIRSTVISIBLELINE
                    Return New IntPtr(FirstVisibleLine(box))
                Case EM_LINESCROLL
                    ScrollLines(box, lParam.ToInt32())
                    Return New IntPtr(1)
                Case WM_VSCROLL
                    ' SB_LINEUP, SB_LINEDOWN, SB_PAGEUP, SB_PAGEDOWN
                    Dim page As Integer = Math.Max(1, box.ClientSize.Height \ LineHeight(box))
                    Dim lines() As Integer = {-1, 1, -page, page}
                    If wParam.ToInt32() >= 0 AndAlso wParam.ToInt32() <= 3 Then ScrollLines(box, lines(wParam.ToInt32()))
            End Select
            Return IntPtr.Zero
        End Function

        ' Lines as displayed, wrapped lines counted, from 0 (Mono numbers them from 1).
        Private Shared Function LineFromChar(ByVal box As TextBoxBase, ByVal index As Integer) As Integer
            Return box.GetLineFromCharIndex(index) - box.GetLineFromCharIndex(0)
        End Function

        Private Shared Function LineHeight(ByVal box As TextBoxBase) As Integer
            If LineFromChar(box, box.TextLength) = 0 Then Return box.Font.Height
            Return Math.Abs(box.GetPositionFromCharIndex(box.GetFirstCharIndexFromLine(1)).Y - box.GetPositionFromCharIndex(0).Y)
        End Function

        ' The view scrolls by pixels: the first visible line is the one nearest the top edge. How far
        ' the text is scrolled is the distance of its first character from the top (Mono gives it
        ' as a positive number).
        Private Shared Function FirstVisibleLine(ByVal box As TextBoxBase) As Integer
            Dim height As Integer = LineHeight(box)
            Return (Math.Abs(box.GetPositionFromCharIndex(0).Y) + height \ 2) \ height
        End Function

        ' ScrollToCaret scrolls just enough to show the caret: from the end of the text, moving the
        ' caret up to a line brings that line to the top of the view.
        Private Shared Sub ScrollLines(ByVal box As TextBoxBase, ByVal lines As Integer)
            Dim target As Integer = Math.Max(0, Math.Min(LineFromChar(box, box.TextLength), FirstVisibleLine(box) + lines))
            box.SelectionStart = box.TextLength
            box.ScrollToCaret()
            box.SelectionStart = box.GetFirstCharIndexFromLine(target)
            box.ScrollToCaret()
        End Sub
    End Class
End Namespace
