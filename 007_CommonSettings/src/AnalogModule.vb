Imports CommonSettings.CYNOTEC.Boards

''' <summary>
''' An analog input or output module whose calibration is selected: factory or user.
''' </summary>
Public Class AnalogModule
    Inherits SettingsModule

    ''' <summary>
    ''' The type text given to the base class comes from GalletecCommon.GetModuleTypeText for the
    ''' driver's module type, so ModuleName ends in that text.
    ''' </summary>
    Public Sub New(boardName As String, boardIndex As UInteger, moduleIndex As UInteger, moduleType As UInteger)
        MyBase.New(boardName, boardIndex, moduleIndex, GalletecCommon.GetModuleTypeText(moduleType))
    End Sub

    ''' <summary>
    ''' True only when the driver returns 0; any other code raises InfoTextChanged with the function
    ''' name and the code in hex, and False comes back.
    ''' </summary>
    Public Function GetSelectedCalibration(ByRef calibrationID As UInteger) As Boolean
        Return IsDone("galletecAnalogGetSelectedCalibration", GalletecDriver.galletecAnalogGetSelectedCalibration(BoardIndex, ModuleIndex, calibrationID))
    End Function

    ''' <summary>
    ''' Reports a failing driver code the same way as GetSelectedCalibration.
    ''' </summary>
    Public Function SetSelectedCalibration(calibrationID As UInteger) As Boolean
        Return IsDone("galletecAnalogSelectCalibration", GalletecDriver.galletecAnalogSelectCalibration(BoardIndex, ModuleIndex, calibrationID))
    End Function
End Class
