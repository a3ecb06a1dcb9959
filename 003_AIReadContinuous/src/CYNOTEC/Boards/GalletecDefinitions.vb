Namespace CYNOTEC.Boards

    ''' <summary>
    ''' The driver's status codes under the names that 003's files use.
    ''' </summary>
    Public NotInheritable Class GalletecDefinitions

        ''' <summary>
        ''' Success: the value of GalletecErrors.GALLETEC_ERROR_NONE.
        ''' </summary>
        Public Const GALLETEC_EOK As UInteger = GalletecErrors.GALLETEC_ERROR_NONE

    End Class

End Namespace
