' Stand-in for the maker's touch-screen message box (RenleTro.Windows.Forms.BigMessageBox): only the member the forms call.
Imports System.Drawing
Imports System.Windows.Forms

Namespace RenleTro.Windows.Forms

    ''' <summary>
    ''' A modal message box with a large font and large buttons. The form is named "BigMessageBox",
    ''' its text label "lblMessage" and each button "btn" plus its result (btnOK, btnCancel, btnYes...).
    ''' </summary>
    Public NotInheritable Class BigMessageBox

        Private Sub New()
        End Sub

        Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon,
                                    ByVal defaultButton As MessageBoxDefaultButton, ByVal options As MessageBoxOptions) As DialogResult
            Const Pad As Integer = 20
            Dim Results() As DialogResult
            Select Case buttons
                Case MessageBoxButtons.OKCancel : Results = {DialogResult.OK, DialogResult.Cancel}
                Case MessageBoxButtons.AbortRetryIgnore : Results = {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
                Case MessageBoxButtons.YesNoCancel : Results = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
                Case MessageBoxButtons.YesNo : Results = {DialogResult.Yes, DialogResult.No}
                Case MessageBoxButtons.RetryCancel : Results = {DialogResult.Retry, DialogResult.Cancel}
                Case Else : Results = {DialogResult.OK}
            End Select

            Using frm As New Form
                frm.Name = "BigMessageBox"
                frm.Text = If(caption, "")
                frm.FormBorderStyle = FormBorderStyle.FixedDialog
                frm.MaximizeBox = False
                frm.MinimizeBox = False
                frm.ShowInTaskbar = False
                frm.TopMost = True
                frm.StartPosition = FormStartPosition.CenterScreen
                frm.Font = New Font(FontFamily.GenericSansSerif, 20.0!)

                Dim TextLeft As Integer = Pad
                Dim Bottom As Integer = Pad
                Dim Img As System.Drawing.Icon = Nothing
                Select Case icon
                    Case MessageBoxIcon.Error : Img = SystemIcons.Error
                    Case MessageBoxIcon.Question : Img = SystemIcons.Question
                    Case MessageBoxIcon.Warning : Img = SystemIcons.Warning
                    Case MessageBoxIcon.Information : Img = SystemIcons.Information
                End Select
                If Img IsNot Nothing Then
                    Dim pic As New PictureBox With {.Name = "picIcon", .Image = Img.ToBitmap, .SizeMode = PictureBoxSizeMode.StretchImage,
                                                    .Bounds = New Rectangle(Pad, Pad, 64, 64)}
                    frm.Controls.Add(pic)
                    TextLeft += 64 + Pad
                    Bottom = pic.Bottom
                End If

                Dim lbl As New Label With {.Name = "lblMessage", .Text = If(text, ""), .Location = New Point(TextLeft, Pad)}
                lbl.Size = TextRenderer.MeasureText(lbl.Text, frm.Font, New Size(800, 0), TextFormatFlags.WordBreak) + New Size(8, 8)
                frm.Controls.Add(lbl)
                Bottom = Math.Max(Bottom, lbl.Bottom) + Pad

                Dim BtnSize As New Size(160, 70)
                Dim BtnsWidth As Integer = Results.Length * (BtnSize.Width + Pad) - Pad
                Dim FormWidth As Integer = Math.Max(lbl.Right, Pad + BtnsWidth) + Pad
                Dim x As Integer = FormWidth - Pad - BtnsWidth
                For i As Integer = 0 To Results.Length - 1
                    Dim btn As New Button With {.Name = "btn" & Results(i).ToString, .Text = Results(i).ToString, .DialogResult = Results(i),
                                                .Bounds = New Rectangle(x, Bottom, BtnSize.Width, BtnSize.Height), .TabIndex = i}
                    frm.Controls.Add(btn)
                    If Results(i) = DialogResult.Cancel OrElse Results(i) = DialogResult.No Then frm.CancelButton = btn
                    If i = CInt(defaultButton) \ &H100 Then frm.AcceptButton = btn : frm.ActiveControl = btn
                    x += BtnSize.Width + Pad
                Next
                frm.ClientSize = New Size(FormWidth, Bottom + BtnSize.Height + Pad)

                Return frm.ShowDialog()
            End Using
        End Function

    End Class

End Namespace
