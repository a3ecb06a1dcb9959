''' <summary>
''' Lets the user pick a detected analog input module, channel and range, and read single values.
''' Each reading is logged raw and in physical units, plus a scaled value when Factor or Offset
''' differ from 1 and 0.
''' </summary>
Public Class FormMain

    ''' <summary>
    ''' Valid (or invalid) state for Factor
    ''' </summary>
    Private _factorIsValid As Boolean

    ''' <summary>
    ''' Valid (or invalid) state for Offset
    ''' </summary>
    Private _offsetIsValid As Boolean

    ''' <summary>
    ''' Enables the detection of CYNOTEC-modules in the computer
    ''' </summary>
    Private _moduleLocator As ModuleLocator

    ''' <summary>
    ''' List with all AnalogInputModules that we find in the computer
    ''' </summary>
    Private ReadOnly _aiModules As New List(Of AnalogInputModule)

    ''' <summary>
    ''' The analog input model that the user has selected
    ''' </summary>
    Private _selectedModule As AnalogInputModule

    ''' <summary>
    ''' Initialize the UI and find GalletecModules in this computer
    ''' </summary>
    ''' <param name="sender">sender object</param>
    ''' <param name="e">not used</param>
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only a missing driver library is caught. EnableUI(False) runs first, so after that
        ' failure the buttons and Factor/Offset boxes stay disabled.
        Try
            ' initial state of UI
            EnableUI(False)

            '******************************************************
            ' find GALLETEC modules and add them to the list
            '******************************************************
            _moduleLocator = New ModuleLocator(_aiModules, AddressOf OnModuleInfoTextChanged)
            ' The combobox is filled only after this call, because its item positions must match
            ' the order of _aiModules.
            _moduleLocator.FindGalletecModules()

            ' Items are added in list order, so a combobox index can be used directly as an index
            ' into _aiModules.
            FillModuleCombobox()

            ' initial selection of module combobox will get values for other controls
            SelectFirstComboboxItem(coBoxModules)

            ' info text
            AddInfoTextLine("Number of analog input modules found: " & _aiModules.Count.ToString)

        Catch ex As DllNotFoundException
            AddInfoTextLine("The device driver is not properly installed." & Environment.NewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Add all analog input modules to the combobox
    ''' </summary>
    Private Sub FillModuleCombobox()
        coBoxModules.Items.Clear()
        For Each [module] In _aiModules
            coBoxModules.Items.Add([module].ModuleName)
        Next [module]
    End Sub

    ''' <summary>
    ''' We get information text events from the module.
    ''' </summary>
    ''' <param name="sender">sender object</param>
    ''' <param name="e">InfoTextChangedEventArgs object</param>
    Private Sub OnModuleInfoTextChanged(ByVal sender As Object, ByVal e As InfoTextChangedEventArgs)
        AddInfoTextLine(e.InfoText)
    End Sub

    ''' <summary>
    ''' Analog input module selection
    ''' </summary>
    ''' <param name="sender">sender object</param>
    ''' <param name="e">not used</param>
    Private Sub CoBoxModules_SelectedIndexChanged(sender As Object, e As EventArgs) Handles coBoxModules.SelectedIndexChanged

        ' UI update
        EnableUI(coBoxModules.SelectedIndex >= 0)

        ' Detaching before attaching means no module's InfoTextChanged gets the handler added
        ' twice, even when a module is selected again.
        If _selectedModule IsNot Nothing Then
            ' remove our event handler
            RemoveHandler _selectedModule.InfoTextChanged, AddressOf OnModuleInfoTextChanged
        End If

        If coBoxModules.SelectedIndex < 0 Then
            _selectedModule = Nothing
        Else
            _selectedModule = _aiModules(coBoxModules.SelectedIndex)

            ' register for things happening in the module
            AddHandler _selectedModule.InfoTextChanged, AddressOf OnModuleInfoTextChanged
        End If

        ' This also runs with Nothing to clear the boxes. It runs before the fills so the validity
        ' flags match the shown Factor and Offset.
        UpdateModuleProperties(_selectedModule)

        ' properties change, so we have more channels and ranges
        FillChannels(_selectedModule)
        FillRanges(_selectedModule)
    End Sub

    ''' <summary>
    ''' Fill the channels combobox
    ''' </summary>
    ''' <param name="aiModule">analog input module</param>
    Private Sub FillChannels(aiModule As AnalogInputModule)
        coBoxChannels.Items.Clear()

        If aiModule IsNot Nothing Then
            Dim i As UInteger = 0
            ' With zero channels the combobox stays empty and has no selection.
            While i < aiModule.NumberOfChannels
                coBoxChannels.Items.Add(i.ToString()) ' Channel numbers are 0 based
                i += 1UI
            End While

            SelectFirstComboboxItem(coBoxChannels)
        End If

    End Sub

    ''' <summary>
    ''' Update the text boxes with info from the module
    ''' </summary>
    ''' <param name="galletecModule">analog input module or null</param>
    Private Sub UpdateModuleProperties(galletecModule As AnalogInputModule)

        If galletecModule Is Nothing Then
            TextBoxDescription.Clear()
            TextBoxFactor.Clear()
            TextBoxOffset.Clear()
        Else
            ' some info of module
            TextBoxDescription.Text = galletecModule.Description

            ' module properties, so that user can see what they were at start
            TextBoxFactor.Text = galletecModule.Factor.ToString
            TextBoxOffset.Text = galletecModule.Offset.ToString

            ' reset validity state
            _factorIsValid = True
            _offsetIsValid = True
        End If

    End Sub

    ''' <summary>
    ''' Fill the ranges combobox
    ''' </summary>
    Private Sub FillRanges(aiModule As AnalogInputModule)
        coBoxRanges.Items.Clear()

        If aiModule IsNot Nothing Then
            Dim i As UInteger = 0
            While i < aiModule.NumberOfRanges
                Dim range = aiModule.GetRange(i)

                coBoxRanges.Items.Add(range.RangeText)
                i += 1UI
            End While

            SelectFirstComboboxItem(coBoxRanges)
        End If
    End Sub

    ''' <summary>
    ''' Set our value of factor
    ''' </summary>
    ''' <param name="sender">as sender object</param>
    ''' <param name="e">not used</param>
    Private Sub TextBoxFactor_Leave(sender As Object, e As EventArgs) Handles TextBoxFactor.Leave
        If _selectedModule IsNot Nothing Then
            ' update validity state
            Dim number As Double
            ' Parsing uses the current culture, as ToString does in UpdateModuleProperties. For
            ' example, "1,5" is 1.5 only where the comma is the decimal separator. On failure the
            ' module keeps its previous Factor and the flag blocks reading.
            _factorIsValid = Double.TryParse(TextBoxFactor.Text, number)

            If _factorIsValid Then
                _selectedModule.Factor = number
            Else
                AddInfoTextLine("The entered text at Factor is not a valid number: """ & TextBoxFactor.Text & """")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Set our value of offset
    ''' </summary>
    ''' <param name="sender">as sender object</param>
    ''' <param name="e">not used</param>
    Private Sub TextBoxOffset_Leave(sender As Object, e As EventArgs) Handles TextBoxOffset.Leave
        If _selectedModule IsNot Nothing Then
            ' update validity state
            Dim number As Double
            _offsetIsValid = Double.TryParse(TextBoxOffset.Text, number)

            If _offsetIsValid Then
                _selectedModule.Offset = number
            Else
                AddInfoTextLine("The entered text at Offset is not a valid number: """ & TextBoxOffset.Text & """")
            End If
        End If
    End Sub

    Private Sub BtnReadValue_Click(sender As Object, e As EventArgs) Handles btnReadValue.Click
        ' Clicking the button takes focus from a text box, so its Leave handler has already
        ' updated the flag and the module before this check.
        If Not _factorIsValid OrElse Not _offsetIsValid Then
            AddInfoTextLine("Please correct the entered Factor and Offset.")
            Exit Sub
        End If

        ' Channel and range comboboxes are filled from 0 in order, so the selected index is the
        ' channel number or range index.
        If coBoxChannels.SelectedIndex < 0 OrElse coBoxRanges.SelectedIndex < 0 Then Exit Sub
        ReadAnalogValue(_selectedModule, CUInt(coBoxChannels.SelectedIndex), CUInt(coBoxRanges.SelectedIndex))
    End Sub

    ''' <summary>
    ''' Read a single analog value
    ''' </summary>
    ''' <param name="aiModule">analog input module</param>
    ''' <param name="channelIndex">channel to measure on</param>
    ''' <param name="rangeIndex">range to measure with</param>
    Private Sub ReadAnalogValue(aiModule As AnalogInputModule, channelIndex As UInteger, rangeIndex As UInteger)
        If aiModule Is Nothing Then Exit Sub

        ' If channel or range cannot be set, nothing is read and nothing is displayed here.
        If aiModule.SetChannelAndRange(channelIndex, rangeIndex) <> ModuleError.None Then Exit Sub

        ReadSingleValue(aiModule)
    End Sub

    ''' <summary>
    ''' Read and display a single value
    ''' </summary>
    ''' <param name="aiModule">analog input module</param>
    Private Sub ReadSingleValue(aiModule As AnalogInputModule)
        ' Initialize variables to store data.
        Dim digitalValue As UInteger

        ' Collect single and display.
        Dim err = aiModule.ReadSingle(digitalValue)
        ' A failed read shows nothing in the info box from this method.
        If err = ModuleError.None Then DisplayValue(aiModule, digitalValue)
    End Sub

    ''' <summary>
    ''' Display a single value within the infobox
    ''' </summary>
    ''' <param name="aiModule">analog input module</param>
    ''' <param name="digitalValue">value to display</param>
    Private Sub DisplayValue(aiModule As AnalogInputModule, digitalValue As UInteger)
        ' convert digital value to physical value
        Dim physicalValue = aiModule.SelectedRange.DigitalToPhysical(digitalValue)

        ' display: [HH:mm:ss.fff] Board x, Module y, Channel z --> digital: x, physical: y.z
        Dim newInfo As String = $"[{DateTime.Now.ToString("HH:mm:ss.fff")}] Board {aiModule.BoardIndex}, Module {aiModule.ModuleIndex}, Channel {aiModule.ChannelIndex}" &
            $" --> digital: {digitalValue}, physical: {physicalValue:0.000000000}{aiModule.SelectedRange.UnitSymbol}"

        ' The scaled part is appended only when it differs from the plain physical value. For
        ' example, 2.5 with Factor 2 and Offset 0.1 gives 5.1.
        If aiModule.Factor <> 1 OrElse aiModule.Offset <> 0 Then
            ' The unscaled value is already written into newInfo, so overwriting physicalValue
            ' here does not change that text.
            physicalValue = physicalValue * aiModule.Factor + aiModule.Offset
            newInfo &= $"; Factor: {aiModule.Factor}, Offset: {aiModule.Offset} --> {physicalValue:0.000000000}{aiModule.SelectedRange.UnitSymbol}"
        End If

        newInfo &= Environment.NewLine

        textBoxInfo.AppendText(newInfo)
    End Sub

    ''' <summary>
    ''' Add a line of text with timestamp to the InfoBox
    ''' </summary>
    ''' <param name="text">Text to add</param>
    Private Sub AddInfoTextLine(text As String)
        ' Uses the same timestamp format as DisplayValue so all lines line up.
        textBoxInfo.AppendText($"[{DateTime.Now.ToString("HH:mm:ss.fff")}] {text}" & Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Select the first item of the combobox if it exists.
    ''' </summary>
    ''' <param name="coBox">combobox to select first item of.</param>
    Private Sub SelectFirstComboboxItem(coBox As ComboBox)
        ' Setting SelectedIndex raises SelectedIndexChanged. For the module combobox this fills
        ' channels, ranges and properties. An empty list leaves the index at -1.
        If coBox.Items.Count > 0 Then coBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Close the GalletecDriver
    ''' </summary>
    Private Sub CloseGalletecDriver()
        ' _moduleLocator is Nothing when the driver library was missing during load.
        If _moduleLocator IsNot Nothing Then _moduleLocator.CloseGalletecDriver()
    End Sub

    ''' <summary>
    ''' Enable all elements in UI
    ''' </summary>
    ''' <param name="enable">enable or disable value</param>
    Private Sub EnableUI(enable As Boolean)
        ' The comboboxes are not affected, so a module can still be chosen while the buttons are
        ' disabled.
        btnReadValue.Enabled = enable
        btnReset.Enabled = enable
        TextBoxFactor.Enabled = enable
        TextBoxOffset.Enabled = enable
    End Sub

    ''' <summary>
    ''' Execute the GalletecModule.Reset()
    ''' </summary>
    ''' <param name="sender">not used</param>
    ''' <param name="e">not used</param>
    Private Sub BtnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ResetModule(_selectedModule)
    End Sub

    ''' <summary>
    ''' Reset the GalletecModule
    ''' </summary>
    ''' <param name="aiModule">analog input module</param>
    Private Sub ResetModule(aiModule As AnalogInputModule)
        ' No Nothing check is needed because the Reset button is enabled only while a module is
        ' selected.
        aiModule.Reset()
    End Sub

    ''' <summary>
    ''' Close the GalletecDriver when closing the application
    ''' </summary>
    ''' <param name="sender">Object that sends the message</param>
    ''' <param name="e">Closing arguments</param>
    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        CloseGalletecDriver()
    End Sub

    ''' <summary>
    ''' Close the application
    ''' </summary>
    ''' <param name="sender">Object that sends the message</param>
    ''' <param name="e">not used</param>
    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Clear the info text box
    ''' </summary>
    ''' <param name="sender">Object that sends the message</param>
    ''' <param name="e">not used</param>
    Private Sub BtnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        ClearInfoText()
    End Sub

    ''' <summary>
    ''' Clear the info text
    ''' </summary>
    Private Sub ClearInfoText()
        textBoxInfo.Clear()
    End Sub

    ''' <summary>
    ''' Show the About dialog
    ''' </summary>
    ''' <param name="sender">Object that sends the message</param>
    ''' <param name="e">not used</param>
    Private Sub BtnInfo_Click(sender As Object, e As EventArgs) Handles btnInfo.Click
        AboutBox.ShowDialog()
    End Sub
End Class
