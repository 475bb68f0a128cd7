' Fills in the about box's version line and lays out its controls. Load writes the PocketZax and
' ZaxCS assembly versions into lblVersion. Load and every Resize then call LayoutForm, which sets
' each label's top from the client height and stretches every control across the full width.
Imports System.Reflection
Imports ZaxCS

Public Class AboutForm

    Private Sub LayoutForm()
        Dim ctlTemp As Control

        picLogo.Size = New Size(205, 120)
        With Me.ClientSize
            ' Tops scale from a 296-pixel design height, so a height of 592 puts lblAuthor at 592
            ' * 64 / 296 = 128. Each paired label sits 2 pixels below its partner.
            lblTitle.Top = .Height * 4 / 296
            lblVersion.Top = lblTitle.Top + lblTitle.Height + 2
            lblAuthor.Top = .Height * 64 / 296
            lblAuthor2.Top = lblAuthor.Top + lblAuthor.Height + 2
            lblInfo1.Top = .Height * 110 / 296
            lblInfo2.Top = lblInfo1.Top + lblInfo1.Height + 2
            picLogo.Top = .Height * 144 / 296
            lblWebSite.Top = .Height * 248 / 296
            lblEmail.Top = lblWebSite.Top + lblWebSite.Height + 2

            For Each ctlTemp In Me.Controls
                ctlTemp.Left = 0
                ctlTemp.Width = .Width
            Next
        End With
    End Sub

    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        lblVersion.Text = "PocketZax v" & Assembly.GetExecutingAssembly.GetName.Version.ToString
        Dim Virtual As New ZCPU(Nothing)
        lblVersion.Text &= ". ZaxCS v" & Virtual.GetType.Assembly.GetName.Version.ToString
        LayoutForm()
    End Sub

#Region "Menu and Resize Events"
    Private Sub AboutForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        LayoutForm()
    End Sub
#End Region
End Class
