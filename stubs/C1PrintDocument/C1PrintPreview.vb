' Stands in for ComponentOne's C1PrintPreview: shows a C1PrintDocument's pages (set as Document)
' and prints them.
Namespace C1.C1PrintDocument

    Public Class C1PrintPreview
        Inherits PrintPreviewControl

        ''' <summary>
        ''' Prints all pages of the document on the default printer.
        ''' </summary>
        Public Sub Print()
            CType(Document, C1PrintDocument).Print()
        End Sub

    End Class

End Namespace
