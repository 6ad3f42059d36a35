' Replacement for the maker's text-box controls of the location's name and URL: plain text boxes,
' which give the form all it uses of them (Text, Enabled, Clear, Focus and KeyUp).
Namespace ControlTextBoxString

    Public Class clase_TextBoxString
        Inherits TextBox
    End Class

End Namespace

Namespace ControlTextBoxStringNup

    Public Class clase_TextBoxStringNup
        Inherits TextBox
    End Class

End Namespace
