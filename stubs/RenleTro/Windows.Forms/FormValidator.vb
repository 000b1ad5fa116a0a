' Stands in for the maker's RenleTro.Windows.Forms.FormValidator: per-control input rules shown with an ErrorProvider.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace RenleTro.Windows.Forms

    Public Class FormValidator
        Public Delegate Function CustomValidator(ctrl As Control) As Boolean

        ''' <summary>Raised after each check of a control with its result.</summary>
        Public Event ControlValidated(ctrl As Control, valid As Boolean)
        ''' <summary>Raised before focus is moved to the first invalid control.</summary>
        Public Event MovingFocusToControl(ctrl As Control)

        Private ReadOnly mRules As New Dictionary(Of Control, Func(Of Control, String))
        Private ReadOnly mErrors As New ErrorProvider() With {.BlinkStyle = ErrorBlinkStyle.NeverBlink}

        ' Each rule returns Nothing when the text passes, else the message to show.
        Public Sub AddNotBlank(ctrl As Control, value As String)
            Add(ctrl, value, Function(c) If(c.Text.Trim().Length = 0, "A value is required.", Nothing), False)
        End Sub

        Public Sub AddInteger(ctrl As Control, value As Integer, min As Integer, max As Integer, allowBlank As Boolean, validateOnChange As Boolean)
            Add(ctrl, value.ToString(), Function(c)
                                            Dim n As Integer
                                            If allowBlank AndAlso c.Text.Trim().Length = 0 Then Return Nothing
                                            If Integer.TryParse(c.Text.Trim(), n) AndAlso n >= min AndAlso n <= max Then Return Nothing
                                            Return String.Format("Enter a whole number from {0} to {1}.", min, max)
                                        End Function, validateOnChange)
        End Sub

        ''' <summary>decimals: most digits allowed after the decimal separator.</summary>
        Public Sub AddDouble(ctrl As Control, value As Double, min As Double, max As Double, decimals As Integer, allowBlank As Boolean, validateOnChange As Boolean)
            Add(ctrl, value.ToString(), Function(c)
                                            Dim t = c.Text.Trim(), d As Double
                                            If allowBlank AndAlso t.Length = 0 Then Return Nothing
                                            Dim sep = t.IndexOf(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, StringComparison.Ordinal)
                                            If Double.TryParse(t, NumberStyles.Float, CultureInfo.CurrentCulture, d) AndAlso d >= min AndAlso d <= max AndAlso
                                               (sep < 0 OrElse t.Length - sep - 1 <= decimals) Then Return Nothing
                                            Return String.Format("Enter a number from {0} to {1} with at most {2} decimals.", min, max, decimals)
                                        End Function, validateOnChange)
        End Sub

        Public Sub AddCustomRegEx(ctrl As Control, value As String, pattern As String, validateOnChange As Boolean)
            Add(ctrl, value, Function(c) If(Regex.IsMatch(c.Text, pattern), Nothing, "The entry has an invalid format."), validateOnChange)
        End Sub

        Public Sub AddCustom(ctrl As Control, value As String, validator As CustomValidator, validateOnChange As Boolean)
            Add(ctrl, value, Function(c) If(validator(c), Nothing, "The entry is not valid."), validateOnChange)
        End Sub

        ''' <summary>Shows value in ctrl and checks it when it loses focus, and on each change if validateOnChange.</summary>
        Private Sub Add(ctrl As Control, value As String, rule As Func(Of Control, String), validateOnChange As Boolean)
            mRules(ctrl) = rule
            ctrl.Text = value
            AddHandler ctrl.Validating, Sub(s, e) IsControlValid(ctrl)
            If validateOnChange Then AddHandler ctrl.TextChanged, Sub(s, e) IsControlValid(ctrl)
        End Sub

        ''' <summary>Checks one control, shows or clears its error and raises ControlValidated. A control without a rule is valid.</summary>
        Public Function IsControlValid(ctrl As Control) As Boolean
            Dim rule As Func(Of Control, String) = Nothing
            If Not mRules.TryGetValue(ctrl, rule) Then Return True
            Dim msg = rule(ctrl)
            mErrors.SetError(ctrl, If(msg, ""))
            RaiseEvent ControlValidated(ctrl, msg Is Nothing)
            Return msg Is Nothing
        End Function

        ''' <summary>Checks every control; focus goes to the first invalid one.</summary>
        Public Function AllControlsAreValid() As Boolean
            Dim firstBad As Control = Nothing
            For Each c In mRules.Keys.ToList()
                If Not IsControlValid(c) AndAlso firstBad Is Nothing Then firstBad = c
            Next
            If firstBad Is Nothing Then Return True
            RaiseEvent MovingFocusToControl(firstBad)
            firstBad.Focus()
            Return False
        End Function
    End Class

End Namespace
