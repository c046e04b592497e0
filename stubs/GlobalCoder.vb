' Stands in for the decoder of an encoded page format for which the program has no encoder.
' It decodes nothing: the text is handed back unchanged.
Namespace MC_Exam_Maker_Suite

    Public NotInheritable Class GlobalCoder

        Public Shared Function Decoder(ByVal text As String) As String
            Return text
        End Function

    End Class

End Namespace
