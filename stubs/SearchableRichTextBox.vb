' Stands in for an outside rich text box control with a search feature. The program uses it only
' as a plain rich text box, so it is one.
Namespace SearchableControls

    Public Class SearchableRichTextBox
        Inherits RichTextBox
    End Class

End Namespace
