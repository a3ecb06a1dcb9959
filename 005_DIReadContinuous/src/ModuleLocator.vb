' Finds digital input modules through the board driver and records the usable ones in a collection
' the caller owns. FindModules opens the driver, walks each board index and reads its module
' count, then hands that count to GetModuleTypes. GetModuleTypes reads each module's type and
' sends DI and DIO modules to their own info readers. Those readers fetch general and
' type-specific info through unmanaged memory and keep only clock-controlled modules. The open
' state lives in _galletecOpenError, which CloseGalletecDriver checks after the scan.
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
	''' <summary>
	''' The caller's collection is filled in place and never cleared here, so entries from an
	''' earlier FindModules call stay.
	''' </summary>
	Private ReadOnly _modules As ICollection(Of DigitalInputModule)
	Public Event ModuleInfoTextChanged As EventHandler(Of InfoTextChangedEventArgs)

	Public Sub New(Modules As ICollection(Of DigitalInputModule), moduleInfoTextChanged As EventHandler(Of InfoTextChangedEventArgs))
		_modules = Modules
		' The handler is attached before any scan, so errors from the first FindModules call
		' already reach the caller.
		AddHandler Me.ModuleInfoTextChanged, moduleInfoTextChanged
	End Sub

	Public Sub FindModules()
		Dim numberOfModules As UInteger ' number of modules detected in a board

		' The open result is kept so that CloseGalletecDriver can later tell whether galletecClose
		' is needed. If the open fails, no board is scanned.
		_galletecOpenError = OpenGalletecDriver()
		If _galletecOpenError = Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
			Dim numberOfBoards As UInteger = GetNumberOfBoards()
			Dim boardIndex As UInteger = 0
			While boardIndex < numberOfBoards
				Dim galletecError = Boards.GalletecDriver.galletecGetNumberOfModules(boardIndex, numberOfModules)
				' A board whose module count cannot be read is reported and skipped, and the
				' remaining boards are still scanned.
				If galletecError <> Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
					SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecGetNumberOfModules), galletecError)
					boardIndex += 1UI
					Continue While
				End If
				' Module-level failures are reported inside GetModuleTypes and do not stop the
				' scan of later boards.
				GetModuleTypes(boardIndex, numberOfModules)
				boardIndex += 1UI
			End While
		End If
	End Sub

	Private Function GetModuleTypes(boardIndex As UInteger, numberOfModules As UInteger) As UInteger
		Dim moduleType As UInteger
		Dim galletecError As UInteger = 0
		Dim moduleIndex As UInteger = 0
		' The board name is fetched lazily, at most once per board, and only when a DI or DIO
		' module turns up. A failed fetch returns "", which is not Nothing, so it is not retried.
		Dim boardName As String = Nothing

		While moduleIndex < numberOfModules
			galletecError = Boards.GalletecDriver.galletecGetModuleType(boardIndex, moduleIndex, moduleType)
			' A module whose type cannot be read is reported and skipped.
			If galletecError <> Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
				SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecGetModuleType), galletecError)
				moduleIndex += 1UI
				Continue While
			End If
			' Modules of any other type are passed over without a report.
			If moduleType = Boards.GalletecConstants.GALLETEC_MODULE_TYPE_DI OrElse moduleType = Boards.GalletecConstants.GALLETEC_MODULE_TYPE_DIO Then
				If boardName Is Nothing Then
					boardName = GetBoardName(boardIndex)
				End If
				If moduleType = Boards.GalletecConstants.GALLETEC_MODULE_TYPE_DI Then
					galletecError = GetDIModuleInfo(boardName, boardIndex, moduleIndex)
					' The failure was already reported inside GetDIModuleInfo, and the index
					' advances by one on either path.
					If galletecError <> Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
						moduleIndex += 1UI
						Continue While
					End If
				ElseIf moduleType = Boards.GalletecConstants.GALLETEC_MODULE_TYPE_DIO Then
					galletecError = GetDIOModuleInfo(boardName, boardIndex, moduleIndex)
					If galletecError <> Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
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

		Dim generalModuleInfo = New Boards.GalletecDriver.GALLETECGeneralModuleInfo(Boards.GalletecDriver.GALLETECGeneralModuleInfo_ID)
		Dim diModuleInfo = New Boards.GalletecDriver.ADQDIModuleInfo(Boards.GalletecDriver.ADQDIModuleInfo_ID)
		' The buffer is sized from the structure's own Size field, which is also the buffer length
		' passed to the driver.
		Dim specificModuleInfoPtr = Marshal.AllocHGlobal(CInt(diModuleInfo.Size))
		' The DI module info structure is copied into unmanaged memory first, so the driver
		' receives it and fills in the same buffer.
		Marshal.StructureToPtr(diModuleInfo, specificModuleInfoPtr, False)
		Dim actualReadSize As UInteger
		galletecError = Boards.GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalModuleInfo, diModuleInfo.Size, specificModuleInfoPtr, actualReadSize)
		' The structure is read back before the status check, but it is used only after that check
		' passes.
		diModuleInfo = CType(Marshal.PtrToStructure(specificModuleInfoPtr, GetType(Boards.GalletecDriver.ADQDIModuleInfo)),
									   Boards.GalletecDriver.ADQDIModuleInfo)
		' The buffer is freed before the error check, so the early return below cannot skip the
		' release.
		Marshal.FreeHGlobal(specificModuleInfoPtr)

		If galletecError <> Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
			SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecGetModuleInfo), galletecError)
			Return galletecError
		End If

		' Modules with any other clock type are dropped without a report. The stored port width
		' comes from the DI-specific structure.
		If IsClockControlledModule(generalModuleInfo.ClockType) Then
			_modules.Add(New DigitalInputModule(boardName, boardIndex, moduleIndex, generalModuleInfo, diModuleInfo.PortWidthBits))
		End If

		Return galletecError
	End Function

	''' <summary>
	''' Follows the same steps as GetDIModuleInfo, but the DIO-specific structure supplies the size
	''' and the port width.
	''' </summary>
	Private Function GetDIOModuleInfo(boardName As String, boardIndex As UInteger, moduleIndex As UInteger) As UInteger
		Dim galletecError As UInteger

		Dim generalModuleInfo = New Boards.GalletecDriver.GALLETECGeneralModuleInfo(Boards.GalletecDriver.GALLETECGeneralModuleInfo_ID)
		Dim dioModuleInfo = New Boards.GalletecDriver.ADQDIOModuleInfo(Boards.GalletecDriver.ADQDIOModuleInfo_ID)
		Dim specificModuleInfoPtr = Marshal.AllocHGlobal(CInt(dioModuleInfo.Size))
		Marshal.StructureToPtr(dioModuleInfo, specificModuleInfoPtr, False)
		Dim actualReadSize As UInteger
		galletecError = Boards.GalletecDriver.galletecGetModuleInfo(boardIndex, moduleIndex, generalModuleInfo, dioModuleInfo.Size, specificModuleInfoPtr, actualReadSize)
		dioModuleInfo = CType(Marshal.PtrToStructure(specificModuleInfoPtr, GetType(Boards.GalletecDriver.ADQDIOModuleInfo)),
									   Boards.GalletecDriver.ADQDIOModuleInfo)
		Marshal.FreeHGlobal(specificModuleInfoPtr)

		If galletecError <> Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
			SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecGetModuleInfo), galletecError)
			Return galletecError
		End If

		If IsClockControlledModule(generalModuleInfo.ClockType) Then
			_modules.Add(New DigitalInputModule(boardName, boardIndex, moduleIndex, generalModuleInfo, dioModuleInfo.PortWidthBits))
		End If

		Return galletecError
	End Function

	Private Function IsClockControlledModule(clockType As UInteger) As Boolean
		' This is the single filter both info readers use to decide which modules are kept.
		Return clockType = Boards.GalletecConstants.GALLETEC_CLOCK_TYPE_HARDWARE OrElse
			   clockType = Boards.GalletecConstants.GALLETEC_CLOCK_TYPE_SOFTWARE
	End Function

	Private Function GetBoardName(boardIndex As UInteger) As String
		' board info structure
		Dim boardInfo = New Boards.GalletecDriver.GALLETECBoardInfo(Boards.GalletecDriver.GALLETECBoardInfo_ID)
		Dim galletecError As UInteger = Boards.GalletecDriver.galletecGetBoardInfo(boardIndex, boardInfo)
		If galletecError <> Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
			SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecGetBoardInfo), galletecError)
			' On failure an empty name is returned, so modules on that board are still added, only
			' with an empty board name.
			Return ""
		End If
		Return boardInfo.BoardName
	End Function

	'''''' GALLETEC functions

	' galletecOpen
	Private Function OpenGalletecDriver() As UInteger
		Dim galletecError = Boards.GalletecDriver.galletecOpen()
		If galletecError <> Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
			SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecOpen), galletecError)
		End If
		Return galletecError
	End Function

	' galletecClose
	Public Sub CloseGalletecDriver()
		' Resetting to NotOpen afterwards makes a repeated call do nothing.
		If _galletecOpenError = Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
			Boards.GalletecDriver.galletecClose()
			_galletecOpenError = GalletecCommon.NotOpen
		End If
	End Sub

	' galletecGetNumberOfBoards
	Private Function GetNumberOfBoards() As UInteger
		Dim numberOfBoards As UInteger
		Dim galletecError = Boards.GalletecDriver.galletecGetNumberOfBoards(numberOfBoards)
		If galletecError <> Boards.GalletecErrors.GALLETEC_ERROR_NONE Then
			SetFunctionErrorInfo(NameOf(Boards.GalletecDriver.galletecGetNumberOfBoards), galletecError)
			' Returning 0 on failure makes the board loop in FindModules run zero times.
			Return 0
		End If
		Return numberOfBoards
	End Function

	'''''' error handling

	Private Sub SetFunctionErrorInfo(functionName As String, galletecError As UInteger)
		' The code is printed in hex without a fixed width, so error 26 ends the message with
		' "H1A" after the prefix character.
		UpdateInfoText(String.Format("API-function {0} returned Error number: " & Chr(38) & "H{1:X}", functionName, galletecError))
	End Sub

	'''''' general

	Private Sub UpdateInfoText(text As String)
		Dim ea = New InfoTextChangedEventArgs() With {.InfoText = text}
		' Handlers run synchronously on the thread that called FindModules, before the scan moves
		' on.
		RaiseEvent ModuleInfoTextChanged(Me, ea)
	End Sub

End Class
