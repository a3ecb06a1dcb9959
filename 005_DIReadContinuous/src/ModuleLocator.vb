Imports System.Runtime.InteropServices
Imports DIReadContinuous.CYNOTEC
Imports DIReadContinuous.DIReadContinuous.CYNOTEC

''' <summary>
''' Scans every board through the GALLETEC driver and adds each clock-controlled DI or DIO module to the
''' caller's collection, reporting each driver failure through ModuleInfoTextChanged.
''' </summary>
Friend Class ModuleLocator

	''' <summary>
	''' Starts as NotOpen so CloseGalletecDriver does nothing until an open has succeeded.
	''' </summary>
	Private _galletecOpenError As UInteger = GalletecCommon.NotOpen
	Private ReadOnly _modules As ICollection(Of DigitalInputModule)
	Public Event ModuleInfoTextChanged As EventHandler(Of InfoTextChangedEventArgs)

	Public Sub New(Modules As ICollection(Of DigitalInputModule), moduleInfoTextChanged As EventHandler(Of InfoTextChangedEventArgs))
		_modules = Modules
		' Attached in the constructor so that errors raised during FindModules already reach the
		' caller.
		AddHandler Me.ModuleInfoTextChanged, moduleInfoTextChanged
	End Sub

	Public Sub FindModules()
		Dim numberOfModules As UInteger ' number of modules detected in a board

		_galletecOpenError = OpenGalletecDriver()
		If _galletecOpenError = 0UI Then
			Dim numberOfBoards As UInteger = GetNumberOfBoards()
			Dim boardIndex As UInteger = 0
			' A failure on one board is reported and the scan moves on to the next board.
			While boardIndex < numberOfBoards
				Dim galletecError = Boards.GalletecDriver.galletecGetNumberOfModules(boardIndex, numberOfModules)
				If galletecError <> 0UI Then
					SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecGetNumberOfModules), galletecError)
					' The index must be advanced before Continue While, or the loop would retry
					' the same board forever.
					boardIndex += 1UI
					Continue While
				End If
				' The returned error code is not used here.
				GetModuleTypes(boardIndex, numberOfModules)
				boardIndex += 1UI
			End While
		End If
	End Sub

	Private Function GetModuleTypes(boardIndex As UInteger, numberOfModules As UInteger) As UInteger
		Dim moduleType As UInteger
		Dim galletecError As UInteger = 0
		Dim moduleIndex As UInteger = 0
		Dim boardName As String = Nothing

		While moduleIndex < numberOfModules
			galletecError = Boards.GalletecDriver.galletecGetModuleType(boardIndex, moduleIndex, moduleType)
			If galletecError <> 0UI Then
				SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecGetModuleType), galletecError)
				moduleIndex += 1UI
				Continue While
			End If
			' These are the module types named "DI" and "DIO" in GalletecCommon's type table; all other
			' types are skipped.
			If moduleType = &H30000UI OrElse moduleType = &H30002UI Then
				If boardName Is Nothing Then
					' The board name is read at most once per board, and only when the board has a
					' DI or DIO module.
					boardName = GetBoardName(boardIndex)
				End If
				If moduleType = &H30000UI Then
					galletecError = GetDIModuleInfo(boardName, boardIndex, moduleIndex)
					If galletecError <> 0 Then
						' The index must be advanced before Continue While, or the loop would
						' never end.
						moduleIndex += 1UI
						Continue While
					End If
				ElseIf moduleType = &H30002UI Then
					galletecError = GetDIOModuleInfo(boardName, boardIndex, moduleIndex)
					If galletecError <> 0 Then
						moduleIndex += 1UI
						Continue While
					End If
				End If
			End If
			moduleIndex += 1UI
		End While
		Return galletecError
	End Function

	Private Function GetDIModuleInfo(boardName As String, boardIndex As UInteger, moduleIndex As UInteger) As UInteger
		Dim galletecError As UInteger

		Dim generalModuleInfo = New Boards.GalletecDriver.GALLETECGeneralModuleInfo(&H30001UI)
		Dim modulePropertySwitches = New Boards.GalletecDriver.ADQDIModuleInfo(&H40001UI)
		Dim specificModuleInfoPtr = Marshal.AllocHGlobal(CInt(modulePropertySwitches.Size))
		' The preset switch structure is copied into unmanaged memory first, so the driver
		' receives it and fills in the same buffer.
		Marshal.StructureToPtr(modulePropertySwitches, specificModuleInfoPtr, False)
		Dim actualReadSize As UInteger
		galletecError = Boards.GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalModuleInfo, modulePropertySwitches.Size, specificModuleInfoPtr, actualReadSize)
		' The buffer is read back before it is freed, even when the call failed.
		modulePropertySwitches = CType(Marshal.PtrToStructure(specificModuleInfoPtr, GetType(Boards.GalletecDriver.ADQDIModuleInfo)),
									   Boards.GalletecDriver.ADQDIModuleInfo)
		Marshal.FreeHGlobal(specificModuleInfoPtr)

		If galletecError <> 0 Then
			SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecGetModuleInfo), galletecError)
			Return galletecError
		End If

		' Only modules with a clock-controlled clock type are offered.
		If IsClockControlledModule(generalModuleInfo.ClockType) Then
			_modules.Add(New DigitalInputModule(boardName, boardIndex, moduleIndex, generalModuleInfo, modulePropertySwitches.PortWidthBits))
		End If

		Return galletecError
	End Function

	Private Function GetDIOModuleInfo(boardName As String, boardIndex As UInteger, moduleIndex As UInteger) As UInteger
		Dim galletecError As UInteger

		Dim generalModuleInfo = New Boards.GalletecDriver.GALLETECGeneralModuleInfo(&H30001UI)
		Dim modulePropertySwitches = New Boards.GalletecDriver.ADQDIOModuleInfo(&H40000UI)
		Dim specificModuleInfoPtr = Marshal.AllocHGlobal(CInt(modulePropertySwitches.Size))
		Marshal.StructureToPtr(modulePropertySwitches, specificModuleInfoPtr, False)
		Dim actualReadSize As UInteger
		galletecError = Boards.GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalModuleInfo, modulePropertySwitches.Size, specificModuleInfoPtr, actualReadSize)
		modulePropertySwitches = CType(Marshal.PtrToStructure(specificModuleInfoPtr, GetType(Boards.GalletecDriver.ADQDIOModuleInfo)),
									   Boards.GalletecDriver.ADQDIOModuleInfo)
		Marshal.FreeHGlobal(specificModuleInfoPtr)

		If galletecError <> 0 Then
			SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecGetModuleInfo), galletecError)
			Return galletecError
		End If

		If IsClockControlledModule(generalModuleInfo.ClockType) Then
			_modules.Add(New DigitalInputModule(boardName, boardIndex, moduleIndex, generalModuleInfo, modulePropertySwitches.PortWidthBits))
		End If

		Return galletecError
	End Function

	Private Function IsClockControlledModule(clockType As UInteger) As Boolean
		' Only these two clock types count as clock-controlled.
		Return clockType = &H80002UI OrElse
			   clockType = &H80001UI
	End Function

	Private Function GetBoardName(boardIndex As UInteger) As String
		' board info structure
		Dim boardInfo = New Boards.GalletecDriver.GALLETECBoardInfo(&H20001UI)
		Dim galletecError As UInteger = Boards.GalletecDriver.galletecGetBoardInfo(boardIndex, boardInfo)
		If galletecError <> 0UI Then
			SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecGetBoardInfo), galletecError)
			' On failure an empty name is used for all modules of this board.
			Return ""
		End If
		Return boardInfo.BoardName
	End Function

	'''''' GALLETEC functions

	' galletecOpen
	Private Function OpenGalletecDriver() As UInteger
		Dim galletecError = Boards.GalletecDriver.galletecOpen()
		If galletecError <> 0UI Then
			SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecOpen), galletecError)
		End If
		Return galletecError
	End Function

	' galletecClose
	Public Sub CloseGalletecDriver()
		If _galletecOpenError = 0UI Then
			Boards.GalletecDriver.galletecClose()
			' Resetting the field makes a second close call do nothing.
			_galletecOpenError = GalletecCommon.NotOpen
		End If
	End Sub

	' galletecGetNumberOfBoards
	Private Function GetNumberOfBoards() As UInteger
		Dim numberOfBoards As UInteger
		Dim galletecError = Boards.GalletecDriver.galletecGetNumberOfBoards(numberOfBoards)
		If galletecError <> 0UI Then
			SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecGetNumberOfBoards), galletecError)
			' Returning zero makes the board scan do nothing.
			Return 0
		End If
		Return numberOfBoards
	End Function

	'''''' error handling

	Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)
		' Chr(38) is "&". For example, error 5 gives "...Error number: &H5" with no zero padding.
		UpdateInfoText(String.Format("API-function {0} returned Error number: " & Chr(38) & "H{1:X}", functionName, galletecError))
	End Sub

	'''''' general

	Private Sub UpdateInfoText(text As String)
		Dim ea = New InfoTextChangedEventArgs() With {.InfoText = text}
		RaiseEvent ModuleInfoTextChanged(Me, ea)
	End Sub

End Class
