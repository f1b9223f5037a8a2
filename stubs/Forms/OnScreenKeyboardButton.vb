' Stand-in for the maker's on-screen keyboard button (RenleTro.OnScreenKeyboardButton): only the members frmOptions uses.
Imports System.Drawing
Imports System.Windows.Forms

Namespace RenleTro

    ''' <summary>
    ''' A button that opens and closes a small on-screen keyboard window. The keys type into
    ''' FocusControl or, when that is Nothing, into the control last in focus on the button's form.
    ''' </summary>
    Public Class OnScreenKeyboardButton
        Inherits UserControl

        Private WithEvents btnKeyboard As New KeyButton With {.Name = "btnKeyboard", .Text = "Keyboard", .Dock = DockStyle.Fill}
        Private mKeyboard As KeyboardForm
        Private mKeyboardOffset As Point
        Private mLastFocus As Control
        Private mShift As Boolean

        Public Property FocusControl As Control

        Public Sub New()
            SetStyle(ControlStyles.Selectable, False)
            TabStop = False
            Size = New Size(77, 60)
            Controls.Add(btnKeyboard)
        End Sub

        ''' <summary>
        ''' Places the keyboard window's top-left at this screen point. The point is kept relative to the
        ''' form, so the keyboard follows the form if it moves later (as a centred dialog does after Load).
        ''' </summary>
        Public Sub PositionKeyboard(ByVal x As Integer, ByVal y As Integer)
            mKeyboardOffset = New Point(x, y) - FormOffset()
            If mKeyboard IsNot Nothing Then mKeyboard.Location = mKeyboardOffset + FormOffset()
        End Sub

        Private Function FormOffset() As Size
            Dim frm As Form = FindForm()
            Return If(frm Is Nothing, Size.Empty, New Size(frm.Location))
        End Function

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            Dim frm As Form = FindForm()
            If frm IsNot Nothing Then AddHandler frm.FormClosed, Sub() If mKeyboard IsNot Nothing Then mKeyboard.Close()
        End Sub

        Private Sub btnKeyboard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnKeyboard.Click
            If mKeyboard IsNot Nothing Then
                mKeyboard.Close()
                Return
            End If
            mKeyboard = New KeyboardForm With {.Location = mKeyboardOffset + FormOffset(), .Owner = FindForm()}
            AddHandler mKeyboard.FormClosed, Sub() mKeyboard = Nothing
            Dim Rows() As String = {"1234567890-", "qwertyuiop/", "asdfghjkl:.", "zxcvbnm_@"}
            Dim y As Integer = 2
            For Each Row As String In Rows
                Dim x As Integer = 2
                For Each c As Char In Row
                    AddKey(c, x, y, 40)
                    x += 42
                Next
                y += 42
            Next
            AddKey("Shift", 2, y, 82)
            AddKey(" ", 86, y, 292)
            AddKey("Back", 380, y, 82)
            mKeyboard.ClientSize = New Size(466, y + 44)
            mKeyboard.Show()
            Dim Target As Control = If(FocusControl, TargetControl())
            If Target IsNot Nothing Then Target.Focus() ' Mono activates the new window anyway
        End Sub

        Private Sub AddKey(ByVal key As String, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer)
            Dim btn As New KeyButton With {.Name = "key" & If(key = " ", "Space", key), .Text = key, .Tag = key, .Bounds = New Rectangle(x, y, width, 40)}
            AddHandler btn.Click, Sub() PressKey(CStr(btn.Tag))
            mKeyboard.Controls.Add(btn)
        End Sub

        ''' <summary>Types one key ("Shift", "Back", or a character) into the target control.</summary>
        Private Sub PressKey(ByVal key As String)
            If key = "Shift" Then
                mShift = Not mShift
                If mKeyboard IsNot Nothing Then
                    For Each btn As Control In mKeyboard.Controls
                        If CStr(btn.Tag).Length = 1 Then btn.Text = If(mShift, btn.Tag.ToString.ToUpper, btn.Tag.ToString)
                    Next
                End If
                Return
            End If
            Dim Target As Control = If(FocusControl, TargetControl())
            If Target Is Nothing Then Return
            Dim tb As TextBoxBase = TryCast(Target, TextBoxBase)
            Dim Old As String = If(Target.Text, "")
            Dim Start As Integer = Old.Length, Length As Integer = 0
            If tb IsNot Nothing Then Start = Math.Min(tb.SelectionStart, Old.Length) : Length = Math.Min(tb.SelectionLength, Old.Length - Start)
            If key = "Back" Then
                If Length = 0 AndAlso Start > 0 Then Start -= 1 : Length = 1
                key = ""
            ElseIf mShift Then
                key = key.ToUpper
                PressKey("Shift")
            End If
            Target.Text = Old.Remove(Start, Length).Insert(Start, key)
            If tb IsNot Nothing Then tb.SelectionStart = Start + key.Length : tb.SelectionLength = 0
            Target.Focus()
        End Sub

        ''' <summary>The control in focus on the button's form (never this button); the last one seen when there is none.</summary>
        Private Function TargetControl() As Control
            Dim frm As Form = FindForm()
            Dim Ctrl As Control = If(frm Is Nothing, Nothing, frm.ActiveControl)
            Do While TypeOf Ctrl Is ContainerControl AndAlso DirectCast(Ctrl, ContainerControl).ActiveControl IsNot Nothing
                Ctrl = DirectCast(Ctrl, ContainerControl).ActiveControl
            Loop
            If Ctrl IsNot Nothing AndAlso Ctrl IsNot Me AndAlso Not Contains(Ctrl) Then mLastFocus = Ctrl
            Return mLastFocus
        End Function

        ''' <summary>A button that does not take the focus when clicked (PerformClick still works).</summary>
        Private Class KeyButton
            Inherits Button

            Public Sub New()
                TabStop = False
            End Sub

            Protected Overrides Sub WndProc(ByRef m As Message)
                If m.Msg <> &H201 AndAlso m.Msg <> &H203 Then MyBase.WndProc(m) : Return ' WM_LBUTTONDOWN, WM_LBUTTONDBLCLK
                SetStyle(ControlStyles.Selectable, False)
                MyBase.WndProc(m)
                SetStyle(ControlStyles.Selectable, True)
            End Sub
        End Class

        ''' <summary>A top-level window that is shown without activation.</summary>
        Private Class KeyboardForm
            Inherits Form

            Public Sub New()
                Name = "OnScreenKeyboard"
                Text = "Keyboard"
                FormBorderStyle = FormBorderStyle.FixedToolWindow
                StartPosition = FormStartPosition.Manual
                ShowInTaskbar = False
                TopMost = True
                Font = New Font(FontFamily.GenericSansSerif, 14.0!)
            End Sub

            Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
                Get
                    Return True
                End Get
            End Property
        End Class

    End Class

End Namespace
