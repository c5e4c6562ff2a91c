' Stand-in for the licence-key check of SKGL, which no registry reached here serves. It keeps the
' licence check in force: it knows no key format and no key generator, so every key is refused
' and the program stays in its trial mode.
Namespace SKGL

    Public Class Validate
        Public Property secretPhase As String
        Public Property Key As String

        ''' <summary>
        ''' Always False: no key is accepted by this stand-in.
        ''' </summary>
        Public ReadOnly Property IsValid As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

End Namespace
