' Stand-in for the maker's shared numeric text box (NnsTextBox.dll): a TextBox with the range its
' owner checks the text against.
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal

    End Class

End Namespace
