' Stand-in for the RenleTro form validator: each text box gets one rule (not blank, or a number
' within limits); IsControlValid checks a control's current text against its rule.
Namespace RenleTro.Windows.Forms

    Public Class FormValidator

        ''' <summary>Raised for a control that failed its check, just before focus moves to it.</summary>
        Public Event MovingFocusToControl(Ctrl As Control)

        Private ReadOnly mRules As New Dictionary(Of Control, Func(Of String, Boolean))

        Public Sub New()
        End Sub

        ''' <summary>Shows value in the text box; the text must then not be blank.</summary>
        Public Sub AddNotBlank(ctrl As TextBox, value As String)
            ctrl.Text = If(value, "")
            mRules(ctrl) = Function(text As String) Not String.IsNullOrWhiteSpace(text)
        End Sub

        ''' <summary>
        ''' Shows value in the text box; the text must then be a number from minValue to maxValue
        ''' (inclusive) with at most maxDecimals decimals. Blank passes only when allowBlank, and a
        ''' negative number only when allowNegative.
        ''' </summary>
        Public Sub AddDouble(ctrl As TextBox, value As Double, minValue As Double, maxValue As Double,
                             maxDecimals As Integer, allowBlank As Boolean, allowNegative As Boolean)
            ctrl.Text = value.ToString(CultureInfo.CurrentCulture)
            mRules(ctrl) = Function(text As String) IsDoubleValid(text, minValue, maxValue, maxDecimals, allowBlank, allowNegative)
        End Sub

        ''' <summary>
        ''' Checks the control's rule against its current text. A control without a rule is valid.
        ''' On failure raises MovingFocusToControl, focuses the control and returns False.
        ''' </summary>
        Public Function IsControlValid(ctrl As Control) As Boolean
            Dim rule As Func(Of String, Boolean) = Nothing
            If ctrl Is Nothing OrElse Not mRules.TryGetValue(ctrl, rule) Then Return True
            If rule(ctrl.Text) Then Return True

            RaiseEvent MovingFocusToControl(ctrl)
            ctrl.Focus()
            Return False
        End Function

        Private Shared Function IsDoubleValid(text As String, minValue As Double, maxValue As Double,
                                              maxDecimals As Integer, allowBlank As Boolean,
                                              allowNegative As Boolean) As Boolean
            text = If(text, "").Trim()
            If text.Length = 0 Then Return allowBlank

            Dim number As Double
            Dim styles As NumberStyles = NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint
            If Not Double.TryParse(text, styles, CultureInfo.CurrentCulture, number) Then Return False
            If number < minValue OrElse number > maxValue Then Return False
            If number < 0 AndAlso Not allowNegative Then Return False

            Dim separator As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
            Dim at As Integer = text.IndexOf(separator, StringComparison.Ordinal)
            Dim decimals As Integer = If(at < 0, 0, text.Length - at - separator.Length)
            Return decimals <= Math.Max(maxDecimals, 0)
        End Function

    End Class

End Namespace
