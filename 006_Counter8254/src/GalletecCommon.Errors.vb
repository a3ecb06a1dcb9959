''' <summary>
''' The part of GalletecCommon that 006 adds to the shared copy: the driver's success code under the
''' name that FormMain compares with.
''' </summary>
Partial Public Class GalletecCommon
    Public Const GALLETEC_EOK As UInteger = CYNOTEC.Boards.GalletecErrors.GALLETEC_ERROR_NONE
End Class
