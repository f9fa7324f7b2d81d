' Stand-in for the maker's entry box NnsTextBox: a TextBox.
Namespace Global.NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox
    End Class

End Namespace
