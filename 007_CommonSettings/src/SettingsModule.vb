Imports CommonSettings.CYNOTEC.Boards

''' <summary>
''' What AnalogModule and DigitalInputModule share: the module's place and name, its reset and the
''' log of driver errors.
''' </summary>
Public MustInherit Class SettingsModule
    Private _BoardIndex As UInteger
    Private _ModuleIndex As UInteger
    Private _moduleName As String

    Public Event InfoTextChanged As EventHandler(Of InfoTextChangedEventArgs)

    Protected Sub New(boardName As String, boardIndex As UInteger, moduleIndex As UInteger, typeText As String)
        _BoardIndex = boardIndex
        _ModuleIndex = moduleIndex
        ' Produces "<model name>, Board <index>, Module <index>, <type>", e.g. "..., Module 7, AI".
        _moduleName = String.Format("{0}, Board {1}, Module {2}, {3}", GalletecCommon.GetModelName(boardName), boardIndex, moduleIndex, typeText)
    End Sub

    Public Function Reset() As Boolean
        Return IsDone("galletecResetModule", GalletecDriver.galletecResetModule(BoardIndex, ModuleIndex))
    End Function

    Public ReadOnly Property BoardIndex As UInteger
        Get
            Return _BoardIndex
        End Get
    End Property

    Public ReadOnly Property ModuleIndex As UInteger
        Get
            Return _ModuleIndex
        End Get
    End Property

    Public ReadOnly Property ModuleName As String
        Get
            Return _moduleName
        End Get
    End Property

    ''' <summary>
    ''' True only for driver code 0; any other code is first reported as info text, in hex.
    ''' </summary>
    Protected Function IsDone(functionName As String, moduleApiRetValue As UInteger) As Boolean
        If moduleApiRetValue <> 0 Then
            RaiseOnInfoTextChanged(String.Format("Function {0} returned Error number: &H{1:X}", functionName, moduleApiRetValue))
        End If
        Return moduleApiRetValue = 0
    End Function

    Protected Sub RaiseOnInfoTextChanged(infoText As String)
        If InfoTextChangedEvent IsNot Nothing Then
            RaiseEvent InfoTextChanged(Me, New InfoTextChangedEventArgs(infoText))
        End If
    End Sub
End Class
