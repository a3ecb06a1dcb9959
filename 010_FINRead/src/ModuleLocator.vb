' Finds every FIN module the driver reports, keeps them in FinModules and reports problems through
' InfoText. InitModuleLocator opens the driver and reads the board count. For each board it reads
' the module count and each module's type, and creates a FinModule with the board's name for each
' module of FIN type. A failure sets InfoText and the scan goes on, so InfoText keeps only the
' latest message. Dispose closes the driver only if the open succeeded.
Imports System.ComponentModel
Imports FINRead.CYNOTEC.Boards

Public Class ModuleLocator
    Implements INotifyPropertyChanged
    Implements IDisposable

    ' Disposing
    Private _disposed As Boolean

    ''' <summary>
    ''' This stays NotOpen until galletecOpen returns 0. CloseGalletecDriver calls galletecClose only when this
    ''' value is 0.
    ''' </summary>
    Private _galletecOpenError As UInteger = GalletecCommon.NotOpen

    ''' <summary>
    ''' The handler is attached before InitModuleLocator can run, so every InfoText change made
    ''' during discovery reaches it.
    ''' </summary>
    Public Sub New(handler As PropertyChangedEventHandler)
        MyBase.New()
        AddHandler PropertyChanged, handler
    End Sub

    ''' <summary>
    ''' FinModules is never cleared here, so each call adds the modules it finds to the ones already
    ''' listed.
    ''' </summary>
    Public Sub InitModuleLocator()
        Try
            _galletecOpenError = OpenGalletecDriver()
            ' After a failed open, FinModules stays empty and InfoText keeps the galletecOpen error.
            If (_galletecOpenError <> GalletecErrors.GALLETEC_ERROR_NONE) Then Exit Sub

            FindFinModules()

            ' This replaces any error text left by the scan, so when every board failed the user
            ' sees this message rather than the driver error.
            If FinModules.Count = 0 Then InfoText = "No FIN modules found."
        Catch ex As DllNotFoundException
            ' This exception indicates that the device driver is not properly installed
            InfoText = "The device driver is not properly installed." & Environment.NewLine & ex.Message
        End Try
    End Sub

    Private Function OpenGalletecDriver() As UInteger
        Dim galletecError As UInteger = GalletecDriver.galletecOpen()
        If (galletecError <> GalletecErrors.GALLETEC_ERROR_NONE) Then
            SetFunctionErrorInfo("galletecOpen", galletecError)
        End If
        Return galletecError
    End Function
    ''' <summary>
    ''' Returning 0 on error makes the board loop in FindFinModules run zero times.
    ''' </summary>
    Private Function GetNumberOfBoards() As UInteger
        Const FUNCTION_NAME As String = "galletecGetNumberOfBoards"
        Dim numberOfBoards As UInteger
        Dim galletecError As UInteger = GalletecDriver.galletecGetNumberOfBoards(numberOfBoards)
        If (galletecError <> GalletecErrors.GALLETEC_ERROR_NONE) Then
            SetFunctionErrorInfo(FUNCTION_NAME, galletecError)
            Return 0
        End If
        Return numberOfBoards
    End Function

    ''' <summary>
    ''' A board whose module count cannot be read is skipped; with 3 boards and a failure on board
    ''' 1, boards 0 and 2 are still scanned.
    ''' </summary>
    Private Sub FindFinModules()
        Dim numberOfBoards As UInteger = GetNumberOfBoards()
        Dim boardIndex As UInteger = 0
        Do While boardIndex < numberOfBoards
            Dim numberOfModules As UInteger
            Dim galletecError As UInteger = GalletecDriver.galletecGetNumberOfModules(boardIndex, numberOfModules)
            If (galletecError <> GalletecErrors.GALLETEC_ERROR_NONE) Then
                SetFunctionErrorInfo("galletecGetNumberOfModules", galletecError)
            Else
                GetFinModuleTypes(boardIndex, numberOfModules)
            End If
            boardIndex += 1
        Loop
    End Sub

    ''' <summary>
    ''' Returns the error code of the last module queried, or 0 when the board has no modules; a
    ''' failed module leaves its error in InfoText and the loop continues.
    ''' </summary>
    Private Function GetFinModuleTypes(boardIndex As UInteger, numberOfModules As UInteger) As UInteger
        Const FUNCTION_NAME As String = "galletecGetModuleType"
        Dim galletecError As UInteger = 0
        Dim moduleIndex As UInteger = 0
        Do While moduleIndex < numberOfModules
            Dim moduleType As UInteger
            galletecError = GalletecDriver.galletecGetModuleType(boardIndex, moduleIndex, moduleType)
            If (galletecError <> GalletecErrors.GALLETEC_ERROR_NONE) Then
                SetFunctionErrorInfo(FUNCTION_NAME, galletecError)
            Else
                If (moduleType = GalletecConstants.GALLETEC_MODULE_TYPE_FIN) Then
                    ' The board name is read again for each FIN module. If that read fails, the
                    ' empty name makes GetModelName return an empty string, so board 0, module 2
                    ' is named ", Board 0, Module 2".
                    Dim boardName As String = GetBoardName(boardIndex)
                    FinModules.Add(New FinModule(boardName, boardIndex, moduleIndex))
                End If
            End If
            moduleIndex += 1
        Loop
        Return galletecError
    End Function

    Private _FinModules As New List(Of FinModule)
    Public ReadOnly Property FinModules As List(Of FinModule)
        Get
            Return _FinModules
        End Get
    End Property

    Private Function GetBoardName(boardIndex As UInteger) As String
        Dim boardName As String = String.Empty
        Dim boardInfo = New GalletecDriver.GALLETECBoardInfo(GalletecDriver.GALLETECBoardInfo_ID)
        Dim galletecError = GalletecDriver.galletecGetBoardInfo(boardIndex, boardInfo)
        If (galletecError = GalletecErrors.GALLETEC_ERROR_NONE) Then
            boardName = boardInfo.BoardName
        Else
            SetFunctionErrorInfo("galletecGetBoardInfo", galletecError)
        End If
        Return boardName
    End Function

    ''' <summary>
    ''' Setting the value back to NotOpen after the close makes a repeated call do nothing.
    ''' </summary>
    Private Sub CloseGalletecDriver()
        If _galletecOpenError = GalletecErrors.GALLETEC_ERROR_NONE Then
            GalletecDriver.galletecClose()
            ' Disable further operations to the ADQAPI
            _galletecOpenError = GalletecCommon.NotOpen
        End If
    End Sub

    Private _infoText As String = String.Empty
    Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)
        InfoText = GalletecCommon.GetFunctionErrorText(functionName, galletecError)
    End Sub

    Public Property InfoText() As String
        Get
            Return _infoText
        End Get
        Set(value As String)
            _infoText = value
            NotifyPropertyChanged("InfoText")
        End Set
    End Property

    ''' <summary>
    ''' The event is Private, so outside code subscribes through the constructor or through the
    ''' INotifyPropertyChanged interface.
    ''' </summary>
    Private Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Sub NotifyPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub

    ''' <summary>
    ''' _disposed is set before the driver is closed, so later calls return at once; the disposing
    ''' flag does not change what is done.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If _disposed Then Exit Sub
        _disposed = True

        CloseGalletecDriver()
    End Sub
#End Region
End Class
