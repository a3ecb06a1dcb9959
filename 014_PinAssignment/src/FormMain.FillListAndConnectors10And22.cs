/*
 * Builds the pin maps for four D-sub connectors on two boards and shows any of them in a ListView.
 * Each Init method names its connector and then, port by port, adds a PinGroup to the connector's
 * PinGroups and places pins with AssignPin. Each AssignPin call gets a position, the pin number to
 * display, a signal name, the group and a running index inside that group. FillListView and
 * FillListViewGalletec412 walk those groups in the order they were added and turn each pin into a
 * list row. A connector's groups appear in a list only after its Init method has run.
 */
namespace PinAssignment {
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;
	using CYNOTEC.Controls;

	public partial class FormMain: Form {
		/// <summary>
		/// Adds one ListViewGroup per pin group of the connector and one ListViewItem per pin
		/// inside it. Group headers, row text and colours all come from the PinGroup and
		/// IConnectorPin objects that the Init methods built.
		/// </summary>
		private void FillListView(ListView listView, CYNOTEC.Controls.IConnector connector) {
			PinGroup grp;
			PinGroupCollection grps = connector.PinGroups;
			IConnectorPin pin;
			// Groups are read by index in the order they were added to PinGroups, so the list
			// shows them in that order, for example Port A, Port B, Port C, Port D, General for
			// the Galletec10 St1 connector.
			for (int idx = 0; idx < grps.Count; idx++) {
				grp = grps[idx];
				// The header joins name and description, so the first group of the Galletec10 St1
				// connector reads "Port A - Digital Input (max. 32V)".
				ListViewGroup lvGrp = new ListViewGroup(grp.GroupName + " - " + grp.Description, HorizontalAlignment.Left);
				listView.Groups.Add(lvGrp);
				// The inner loop runs to the group's PinCount. In every group built below, that
				// count equals the size passed to the PinGroup constructor and the number of
				// AssignPin calls for it.
				for (int i = 0; i < grp.PinCount; i++) {
					pin = grp[i];
					// The item text and its two sub-items fill the first three columns in this
					// order: signal name, displayed pin number, pin description.
					ListViewItem lvi = new ListViewItem(pin.PinName, lvGrp);
					lvi.SubItems.Add(pin.DisplayPinNr);
					lvi.SubItems.Add(pin.PinDescription);
					// The row takes the pin's ActiveColor. Port pins take it from their group's
					// initializer, and General pins take it from a SetPinColors call.
					lvi.ForeColor = pin.ActiveColor;
					// Tag holds the pin object itself, so code that handles a selected row can
					// reach the pin without searching the connector.
					lvi.Tag = pin;
					// Nothing is cleared first. Calling this twice on the same list view adds a
					// second set of groups and rows.
					listView.Items.Add(lvi);
				}
			}
		}

		/// <summary>
		/// Same steps as FillListView: one ListViewGroup per pin group, one coloured, pin-tagged
		/// row per pin.
		/// </summary>
		private void FillListViewGalletec412(ListView listView, CYNOTEC.Controls.IConnector connector) {
			PinGroup grp;
			PinGroupCollection grps = connector.PinGroups;
			IConnectorPin pin;
			for (int idx = 0; idx < grps.Count; idx++) {
				grp = grps[idx];
				ListViewGroup lvGrp = new ListViewGroup(grp.GroupName + " - " + grp.Description, HorizontalAlignment.Left);
				listView.Groups.Add(lvGrp);
				for (int i = 0; i < grp.PinCount; i++) {
					pin = grp[i];
					ListViewItem lvi = new ListViewItem(pin.PinName, lvGrp);
					lvi.SubItems.Add(pin.DisplayPinNr);
					lvi.SubItems.Add(pin.PinDescription);
					lvi.ForeColor = pin.ActiveColor;
					lvi.Tag = pin;
					listView.Items.Add(lvi);
				}
			}
		}

		/// <summary>
		/// Maps all 37 positions of this connector. In every call, the first AssignPin argument is
		/// 37 minus the displayed number; for example, position 18 shows "19" and position 0 shows
		/// "37". Positions 0 to 36 are each used exactly once: 32 by the four ports and 5 by the
		/// General group.
		/// </summary>
		private void InitGalletecConnectorGalletec10St1() {
			galletec10DSub37ConnSt1.BoardName = _galletec10BoardName;
			galletec10DSub37ConnSt1.Designator = "St1";
			// The last constructor argument, 8, matches the eight AssignPin calls that follow.
			// ActiveColor is what FillListView uses as the row's text colour.
			PinGroup grp = new PinGroup("Port A", "Digital Input (max. 32V)", GroupType.Input, 8) { ActiveColor = Color.DarkBlue, InactiveColor = Color.PaleTurquoise };
			galletec10DSub37ConnSt1.PinGroups.Add(grp);
			// pinNr counts pins within the current group and is reset to 0 before each new group,
			// so every port's pins are numbered 0 to 7.
			int pinNr = 0;
			// Port pins alternate between the two pin rows. DI_A0 is on displayed pin 19, DI_A1 on
			// 37, DI_A2 on 18, and so on down both rows.
			galletec10DSub37ConnSt1.AssignPin(18, "19", "DI_A0", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(0, "37", "DI_A1", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(19, "18", "DI_A2", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(1, "36", "DI_A3", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(20, "17", "DI_A4", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(2, "35", "DI_A5", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(21, "16", "DI_A6", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(3, "34", "DI_A7", grp, pinNr++);
			grp = new PinGroup("Port B", "Digital Input (max. 32V)", GroupType.Input, 8) { ActiveColor = Color.MidnightBlue, InactiveColor = Color.LightSkyBlue };
			galletec10DSub37ConnSt1.PinGroups.Add(grp);
			pinNr = 0;
			galletec10DSub37ConnSt1.AssignPin(4, "33", "DI_B0", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(23, "14", "DI_B1", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(5, "32", "DI_B2", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(24, "13", "DI_B3", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(6, "31", "DI_B4", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(25, "12", "DI_B5", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(7, "30", "DI_B6", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(26, "11", "DI_B7", grp, pinNr++);
			grp = new PinGroup("Port C", "Digital Output (max. 32V)", GroupType.Output, 8) { ActiveColor = Color.DarkGreen, InactiveColor = Color.PaleGreen };
			galletec10DSub37ConnSt1.PinGroups.Add(grp);
			pinNr = 0;
			galletec10DSub37ConnSt1.AssignPin(8, "29", "DO_C0", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(27, "10", "DO_C1", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(9, "28", "DO_C2", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(28, "9", "DO_C3", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(10, "27", "DO_C4", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(29, "8", "DO_C5", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(11, "26", "DO_C6", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(30, "7", "DO_C7", grp, pinNr++);
			grp = new PinGroup("Port D", "Digital Output (max. 32V)", GroupType.Output, 8) { ActiveColor = Color.ForestGreen, InactiveColor = Color.SpringGreen };
			galletec10DSub37ConnSt1.PinGroups.Add(grp);
			pinNr = 0;
			galletec10DSub37ConnSt1.AssignPin(12, "25", "DO_D0", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(31, "6", "DO_D1", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(13, "24", "DO_D2", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(32, "5", "DO_D3", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(14, "23", "DO_D4", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(33, "4", "DO_D5", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(15, "22", "DO_D6", grp, pinNr++);
			galletec10DSub37ConnSt1.AssignPin(34, "3", "DO_D7", grp, pinNr++);
			// The General group sets no ActiveColor or InactiveColor. Each pin here gets its own
			// pair through SetPinColors instead, so supply pins and ground pins can differ.
			grp = new PinGroup("General", "Vcc Ext, Ground", GroupType.General, 5);
			galletec10DSub37ConnSt1.PinGroups.Add(grp);
			pinNr = 0;
			galletec10DSub37ConnSt1.AssignPin(36, "1", "VCC_EXT", "typ. 24V", grp, pinNr++);
			// Each SetPinColors call names the same position as the AssignPin call just before it.
			// The darker colour comes first, as in the ActiveColor and InactiveColor pairs of the
			// port groups.
			galletec10DSub37ConnSt1.SetPinColors(36, Color.DarkRed, Color.Coral);
			galletec10DSub37ConnSt1.AssignPin(35, "2", "VCC_EXT", "typ. 24V", grp, pinNr++);
			galletec10DSub37ConnSt1.SetPinColors(35, Color.DarkRed, Color.Coral);
			galletec10DSub37ConnSt1.AssignPin(22, "15", "GND_DI", grp, pinNr++);
			galletec10DSub37ConnSt1.SetPinColors(22, Color.DimGray, Color.LightGray);
			galletec10DSub37ConnSt1.AssignPin(17, "20", "VCC_EXT", "typ. 24V", grp, pinNr++);
			galletec10DSub37ConnSt1.SetPinColors(17, Color.DarkRed, Color.Coral);
			galletec10DSub37ConnSt1.AssignPin(16, "21", "GND_DO", grp, pinNr++);
			galletec10DSub37ConnSt1.SetPinColors(16, Color.DimGray, Color.LightGray);
		}

		/// <summary>
		/// Maps all 25 positions of this connector. In every call, the first argument is 25 minus
		/// the displayed number; for example, position 15 shows "10". Ports E and F take 16
		/// positions, General 4 and Unused 5, which accounts for all positions 0 to 24 once each.
		/// </summary>
		private void InitGalletecConnectorGalletec10St2() {
			galletec10DSub25ConnSt2.BoardName = _galletec10BoardName;
			galletec10DSub25ConnSt2.Designator = "St2";
			// Remarks is a one-element array. The format string's placeholder receives the
			// Designator assigned on the line above, so the remark names "St2".
			galletec10DSub25ConnSt2.Remarks = new string[] { string.Format(_dSub25RemarksFormat, galletec10DSub25ConnSt2.Designator) };
			PinGroup grp = new PinGroup("Port E", "Digital Input/Output (TTL)", GroupType.InOut, 8) { ActiveColor = Color.DarkBlue, InactiveColor = Color.PaleTurquoise };
			galletec10DSub25ConnSt2.PinGroups.Add(grp);
			int pinNr = 0;
			galletec10DSub25ConnSt2.AssignPin(15, "10", "DIO_E0", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(2, "23", "DIO_E1", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(16, "9", "DIO_E2", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(3, "22", "DIO_E3", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(17, "8", "DIO_E4", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(4, "21", "DIO_E5", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(18, "7", "DIO_E6", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(5, "20", "DIO_E7", grp, pinNr++);
			grp = new PinGroup("Port F", "Digital Input/Output (TTL)", GroupType.InOut, 8) { ActiveColor = Color.MidnightBlue, InactiveColor = Color.LightSkyBlue };
			galletec10DSub25ConnSt2.PinGroups.Add(grp);
			pinNr = 0;
			galletec10DSub25ConnSt2.AssignPin(19, "6", "DIO_F0", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(6, "19", "DIO_F1", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(20, "5", "DIO_F2", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(7, "18", "DIO_F3", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(21, "4", "DIO_F4", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(8, "17", "DIO_F5", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(22, "3", "DIO_F6", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(9, "16", "DIO_F7", grp, pinNr++);
			grp = new PinGroup("General", "Vcc, Ground", GroupType.General, 4);
			galletec10DSub25ConnSt2.PinGroups.Add(grp);
			pinNr = 0;
			galletec10DSub25ConnSt2.AssignPin(24, "1", "VCC_OUT", "5V", grp, pinNr++);
			galletec10DSub25ConnSt2.SetPinColors(24, Color.DarkRed, Color.Coral);
			galletec10DSub25ConnSt2.AssignPin(11, "14", "VCC_OUT", "5V", grp, pinNr++);
			galletec10DSub25ConnSt2.SetPinColors(11, Color.DarkRed, Color.Coral);
			galletec10DSub25ConnSt2.AssignPin(23, "2", "GND_PC", grp, pinNr++);
			galletec10DSub25ConnSt2.SetPinColors(23, Color.DimGray, Color.LightGray);
			galletec10DSub25ConnSt2.AssignPin(10, "15", "GND_PC", grp, pinNr++);
			galletec10DSub25ConnSt2.SetPinColors(10, Color.DimGray, Color.LightGray);
			// Unused pins still get a group, so every position on the connector has an entry and
			// appears in the list as "n.c.".
			grp = new PinGroup("Unused", "Not connected", GroupType.Unused, 5) { ActiveColor = Color.SlateGray, InactiveColor = Color.Lavender };
			galletec10DSub25ConnSt2.PinGroups.Add(grp);
			pinNr = 0;
			galletec10DSub25ConnSt2.AssignPin(14, "11", "n.c.", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(13, "12", "n.c.", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(12, "13", "n.c.", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(1, "24", "n.c.", grp, pinNr++);
			galletec10DSub25ConnSt2.AssignPin(0, "25", "n.c.", grp, pinNr++);
		}

		/// <summary>
		/// Maps all 78 positions of this connector. In every call, the first argument is 78 minus
		/// the displayed number; for example, position 77 shows "1" and position 0 shows "78". This
		/// method sets no Designator and no Remarks.
		/// </summary>
		private void InitGalletecConnectorGalletec22St1() {
			galletec22DSub78ConnSt1.BoardName = _galletec22BoardName;
			int pinNr;
			PinGroup grp = new PinGroup("Port A", "Digital Input (max. 32V)", GroupType.Input, 16) { ActiveColor = Color.DarkBlue, InactiveColor = Color.PaleTurquoise };
			galletec22DSub78ConnSt1.PinGroups.Add(grp);
			pinNr = 0;
			// Each 16-pin port is split into two runs of eight. DI_A0 to DI_A7 are on displayed
			// pins 1 to 8, and DI_A8 to DI_A15 are on 21 to 28.
			galletec22DSub78ConnSt1.AssignPin(77, "1", "DI_A0", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(76, "2", "DI_A1", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(75, "3", "DI_A2", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(74, "4", "DI_A3", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(73, "5", "DI_A4", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(72, "6", "DI_A5", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(71, "7", "DI_A6", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(70, "8", "DI_A7", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(57, "21", "DI_A8", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(56, "22", "DI_A9", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(55, "23", "DI_A10", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(54, "24", "DI_A11", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(53, "25", "DI_A12", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(52, "26", "DI_A13", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(51, "27", "DI_A14", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(50, "28", "DI_A15", grp, pinNr++);
			grp = new PinGroup("Port B", "Digital Input (max. 32V)", GroupType.Input, 16) { ActiveColor = Color.MidnightBlue, InactiveColor = Color.LightSkyBlue };
			galletec22DSub78ConnSt1.PinGroups.Add(grp);
			pinNr = 0;
			galletec22DSub78ConnSt1.AssignPin(38, "40", "DI_B0", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(37, "41", "DI_B1", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(36, "42", "DI_B2", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(35, "43", "DI_B3", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(34, "44", "DI_B4", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(33, "45", "DI_B5", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(32, "46", "DI_B6", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(31, "47", "DI_B7", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(18, "60", "DI_B8", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(17, "61", "DI_B9", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(16, "62", "DI_B10", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(15, "63", "DI_B11", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(14, "64", "DI_B12", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(13, "65", "DI_B13", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(12, "66", "DI_B14", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(11, "67", "DI_B15", grp, pinNr++);
			grp = new PinGroup("Port C", "Digital Output (max. 32V)", GroupType.Output, 16) { ActiveColor = Color.DarkGreen, InactiveColor = Color.PaleGreen };
			galletec22DSub78ConnSt1.PinGroups.Add(grp);
			pinNr = 0;
			galletec22DSub78ConnSt1.AssignPin(66, "12", "DO_C0", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(65, "13", "DO_C1", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(64, "14", "DO_C2", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(63, "15", "DO_C3", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(62, "16", "DO_C4", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(61, "17", "DO_C5", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(60, "18", "DO_C6", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(59, "19", "DO_C7", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(49, "29", "DO_C8", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(48, "30", "DO_C9", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(47, "31", "DO_C10", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(46, "32", "DO_C11", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(45, "33", "DO_C12", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(44, "34", "DO_C13", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(43, "35", "DO_C14", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(42, "36", "DO_C15", grp, pinNr++);
			grp = new PinGroup("Port D", "Digital Output (max. 32V)", GroupType.Output, 16) { ActiveColor = Color.ForestGreen, InactiveColor = Color.SpringGreen };
			galletec22DSub78ConnSt1.PinGroups.Add(grp);
			pinNr = 0;
			galletec22DSub78ConnSt1.AssignPin(30, "48", "DO_D0", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(29, "49", "DO_D1", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(28, "50", "DO_D2", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(27, "51", "DO_D3", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(26, "52", "DO_D4", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(25, "53", "DO_D5", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(24, "54", "DO_D6", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(23, "55", "DO_D7", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(10, "68", "DO_D8", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(9, "69", "DO_D9", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(8, "70", "DO_D10", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(7, "71", "DO_D11", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(6, "72", "DO_D12", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(5, "73", "DO_D13", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(4, "74", "DO_D14", grp, pinNr++);
			galletec22DSub78ConnSt1.AssignPin(3, "75", "DO_D15", grp, pinNr++);
			// The size 14 counts ten VEXT_DO pins, three GND_EXT pins and one VEXT_DI pin, which
			// together with the four 16-pin ports covers all 78 positions.
			grp = new PinGroup("General", "VBB Ext, VBB In, Ground", GroupType.General, 14);
			galletec22DSub78ConnSt1.PinGroups.Add(grp);
			pinNr = 0;
			galletec22DSub78ConnSt1.AssignPin(58, "20", "VEXT_DO", "typ. 24V", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(58, Color.DarkRed, Color.Coral);
			galletec22DSub78ConnSt1.AssignPin(39, "39", "VEXT_DO", "typ. 24V", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(39, Color.DarkRed, Color.Coral);
			galletec22DSub78ConnSt1.AssignPin(40, "38", "VEXT_DO", "typ. 24V", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(40, Color.DarkRed, Color.Coral);
			galletec22DSub78ConnSt1.AssignPin(41, "37", "VEXT_DO", "typ. 24V", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(41, Color.DarkRed, Color.Coral);
			galletec22DSub78ConnSt1.AssignPin(0, "78", "VEXT_DO", "typ. 24V", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(0, Color.DarkRed, Color.Coral);
			galletec22DSub78ConnSt1.AssignPin(20, "58", "VEXT_DO", "typ. 24V", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(20, Color.DarkRed, Color.Coral);
			galletec22DSub78ConnSt1.AssignPin(1, "77", "VEXT_DO", "typ. 24V", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(1, Color.DarkRed, Color.Coral);
			galletec22DSub78ConnSt1.AssignPin(21, "57", "VEXT_DO", "typ. 24V", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(21, Color.DarkRed, Color.Coral);
			galletec22DSub78ConnSt1.AssignPin(2, "76", "VEXT_DO", "typ. 24V", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(2, Color.DarkRed, Color.Coral);
			galletec22DSub78ConnSt1.AssignPin(22, "56", "VEXT_DO", "typ. 24V", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(22, Color.DarkRed, Color.Coral);
			galletec22DSub78ConnSt1.AssignPin(67, "11", "GND_EXT", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(67, Color.DimGray, Color.LightGray);
			galletec22DSub78ConnSt1.AssignPin(69, "9", "GND_EXT", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(69, Color.DimGray, Color.LightGray);
			galletec22DSub78ConnSt1.AssignPin(19, "59", "GND_EXT", grp, pinNr++);
			galletec22DSub78ConnSt1.SetPinColors(19, Color.DimGray, Color.LightGray);
			galletec22DSub78ConnSt1.AssignPin(68, "10", "VEXT_DI", "typ. 24V", grp, pinNr++);
			// VEXT_DI is coloured Brown and OrangeRed, not DarkRed and Coral like the VEXT_DO
			// pins, so the input supply stands out from the output supply in the list.
			galletec22DSub78ConnSt1.SetPinColors(68, Color.Brown, Color.OrangeRed);
		}

		/// <summary>
		/// Maps all 25 positions of this connector with the same position-to-number rule as the
		/// Galletec10 St2 connector: the first argument is 25 minus the displayed number.
		/// </summary>
		private void InitGalletecConnectorGalletec22St2() {
			galletec22DSub25ConnSt2.BoardName = _galletec22BoardName;
			galletec22DSub25ConnSt2.Designator = "St2";
			// As on the Galletec10 St2 connector, Designator must already be set when the remark is
			// formatted.
			galletec22DSub25ConnSt2.Remarks = new string[] { string.Format(_dSub25RemarksFormat, galletec22DSub25ConnSt2.Designator) };
			// Port E uses the same positions, displayed numbers, names and colours as on the
			// Galletec10 St2 connector.
			PinGroup grp = new PinGroup("Port E", "Digital Input/Output (TTL)", GroupType.InOut, 8) { ActiveColor = Color.DarkBlue, InactiveColor = Color.PaleTurquoise };
			galletec22DSub25ConnSt2.PinGroups.Add(grp);
			int pinNr = 0;
			galletec22DSub25ConnSt2.AssignPin(15, "10", "DIO_E0", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(2, "23", "DIO_E1", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(16, "9", "DIO_E2", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(3, "22", "DIO_E3", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(17, "8", "DIO_E4", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(4, "21", "DIO_E5", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(18, "7", "DIO_E6", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(5, "20", "DIO_E7", grp, pinNr++);
			// This connector has only Port E. The General group uses the same positions and
			// colours as on the Galletec10 St2 connector.
			grp = new PinGroup("General", "Vcc, Ground", GroupType.General, 4);
			galletec22DSub25ConnSt2.PinGroups.Add(grp);
			pinNr = 0;
			galletec22DSub25ConnSt2.AssignPin(24, "1", "VCC_OUT", "5V", grp, pinNr++);
			galletec22DSub25ConnSt2.SetPinColors(24, Color.DarkRed, Color.Coral);
			galletec22DSub25ConnSt2.AssignPin(11, "14", "VCC_OUT", "5V", grp, pinNr++);
			galletec22DSub25ConnSt2.SetPinColors(11, Color.DarkRed, Color.Coral);
			galletec22DSub25ConnSt2.AssignPin(23, "2", "GND_PC", grp, pinNr++);
			galletec22DSub25ConnSt2.SetPinColors(23, Color.DimGray, Color.LightGray);
			galletec22DSub25ConnSt2.AssignPin(10, "15", "GND_PC", grp, pinNr++);
			galletec22DSub25ConnSt2.SetPinColors(10, Color.DimGray, Color.LightGray);
			// The size is 13, not 5. On the Galletec10 St2 connector, eight of these positions belong
			// to Port F.
			grp = new PinGroup("Unused", "Not connected", GroupType.Unused, 13) { ActiveColor = Color.SlateGray, InactiveColor = Color.Lavender };
			galletec22DSub25ConnSt2.PinGroups.Add(grp);
			pinNr = 0;
			// These first five unused positions match the five in the Galletec10 St2 Unused group.
			galletec22DSub25ConnSt2.AssignPin(14, "11", "n.c.", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(13, "12", "n.c.", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(12, "13", "n.c.", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(1, "24", "n.c.", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(0, "25", "n.c.", grp, pinNr++);
			// These eight positions (19, 6, 20, 7, 21, 8, 22, 9) carry DIO_F0 to DIO_F7 on the
			// Galletec10 St2 connector. Here they are marked not connected.
			galletec22DSub25ConnSt2.AssignPin(19, "6", "n.c.", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(6, "19", "n.c.", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(20, "5", "n.c.", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(7, "18", "n.c.", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(21, "4", "n.c.", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(8, "17", "n.c.", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(22, "3", "n.c.", grp, pinNr++);
			galletec22DSub25ConnSt2.AssignPin(9, "16", "n.c.", grp, pinNr++);
		}
	}
}
