' STAND-IN for the txtBoxLengthValidator library, which no package registry here serves.
' Only what the pages use: a validator that fails when the text box it validates holds more
' characters than the box's MaxLength (browsers do not enforce MaxLength on multi-line boxes).
Namespace txtBoxLengthValidator

    Public Class TextBoxLengthValidator
        Inherits BaseValidator

        Protected Overrides Function EvaluateIsValid() As Boolean
            Dim box = TryCast(NamingContainer.FindControl(ControlToValidate), TextBox)
            Return box Is Nothing OrElse box.MaxLength <= 0 OrElse box.Text.Length <= box.MaxLength
        End Function
    End Class

End Namespace
