' Stand-in for the maker's form validation helper (RenleTro.Windows.Forms.FormValidator): only the members frmOptions calls.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace RenleTro.Windows.Forms

    ''' <summary>
    ''' Keeps one rule for each control it was given; IsControlValid applies it to the control's Text.
    ''' </summary>
    Public Class FormValidator

        ''' <summary>Raised for an invalid control just before the focus moves to it.</summary>
        Public Event MovingFocusToControl(ByVal Ctrl As Control)

        Private mRules As New Dictionary(Of Control, Func(Of String, Boolean))

        Private Shared ReadOnly IPv4 As New Regex("^((25[0-5]|2[0-4][0-9]|1[0-9][0-9]|[1-9]?[0-9])\.){3}(25[0-5]|2[0-4][0-9]|1[0-9][0-9]|[1-9]?[0-9])$")

        Public Sub AddNotBlank(ByVal ctrl As Control, ByVal value As String)
            ctrl.Text = value
            mRules(ctrl) = Function(s) s.Trim.Length > 0
        End Sub

        Public Sub AddIPAddress(ByVal ctrl As Control, ByVal value As String)
            ctrl.Text = value
            mRules(ctrl) = Function(s) IPv4.IsMatch(s)
        End Sub

        ''' <summary>
        ''' True when the control passes its rule (or has none). Otherwise raises MovingFocusToControl,
        ''' so the handler can bring its page forward, then moves the focus to the control.
        ''' </summary>
        Public Function IsControlValid(ByVal ctrl As Control) As Boolean
            Dim Rule As Func(Of String, Boolean) = Nothing
            If Not mRules.TryGetValue(ctrl, Rule) OrElse Rule(If(ctrl.Text, "")) Then Return True
            RaiseEvent MovingFocusToControl(ctrl)
            ctrl.Select()
            Return False
        End Function

    End Class

End Namespace
