' Describes a digital input module and prepares it for input. The constructor records the port
' width used in the display name. ConfigureModule switches a bidirectional DIO module to input and
' leaves other module types untouched. Driver failures are reported through ErrorTextChanged and
' also returned.
Option Explicit On
Option Strict On

Imports ReadBuffer.CYNOTEC.Boards

Public Class DigitalInputModule
    Inherits InputModule

    Private ReadOnly _PortWidthBits As UInt32

    Public Sub New(boardName As String, boardIndex As UInt32, moduleIndex As UInt32,
                   ByRef generalInfo As GalletecDriver.GALLETECGeneralModuleInfo, portWidthBits As UInt32)
        MyBase.New(boardName, boardIndex, moduleIndex, generalInfo)
        _PortWidthBits = portWidthBits
        _moduleName = GetModuleName()
    End Sub

    Public ReadOnly Property PortWidthBits As UInt32
        Get
            Return _PortWidthBits
        End Get
    End Property

    Public Function GetModuleName() As String
        Return $"{ModelName}, Board {BoardIndex}, Module {ModuleIndex}, Type {GalletecCommon.GetModuleTypeName(ModuleType)}, " &
            $"{PortWidthBits} Bit, {GalletecCommon.GetClockTypeName(ClockType)} clock, max. {GalletecCommon.FormatFrequency(MaxfrequencyHz)}"
    End Function

    Public Function ConfigureModule() As UInt32
        ' Only DIO modules need a direction. For any other type no driver call is made and
        ' GALLETEC_ERROR_NONE is returned.
        If ModuleType = GalletecConstants.GALLETEC_MODULE_TYPE_DIO Then

            Dim errorCode = GalletecDriver.galletecDIOSetDirection(BoardIndex, ModuleIndex, GalletecConstants.GALLETEC_DIO_INPUT)
            If errorCode <> GalletecErrors.GALLETEC_ERROR_NONE Then
                ' Notify the caller about the error.
                ErrorTextChanged("galletecDIOSetDirection", errorCode)
                Return errorCode
            End If
        End If
        Return GalletecErrors.GALLETEC_ERROR_NONE
    End Function

End Class
