/*
 * Builds the pin maps for the galletec332, galletec334 and galletec341 VHDCI connectors, and
 * passes their HDMI, DSub25 St4 and Mcv3 connectors, plus the galletec342 Mcv3, to shared helpers
 * together with the matching control and board name. Each VHDCI method first sets the connector's
 * board name, designator and remarks. It then calls helpers that add the common digital and analog
 * input groups, and finally builds its own groups. A group is created with a label, a description,
 * a GroupType and a pin count, and is added to the connector's PinGroups. AssignPin calls then
 * fill it, passing the pin id, position label, signal name, group and a running position i that
 * restarts at 0 for each group. In every AssignPin call here, pin A n has id 67 plus n and pin B n
 * has id 68 minus n, so A52 is 119 and B40 is 28.
 */
using System.Windows.Forms;
using System.Drawing.Printing;
using System.Drawing;
using System.Diagnostics.CodeAnalysis;
using CYNOTEC.Controls.GalletecMmcx4Connector;
using CYNOTEC.Controls.GalletecMmcx8Connector;
using PdfSharp.Pdf;
using PdfSharp.Drawing;
using PdfSharp.Drawing.Layout;
using CYNOTEC.Controls.GalletecHdmiConnector;
using CYNOTEC.Controls.GalletecDSub25Connector;
using CYNOTEC.Controls.GalletecDSub78Connector;
using CYNOTEC.Controls.GalletecPhoenix2x2Connector;
using CYNOTEC.Controls.Galletec2VhdciConnector;
using CYNOTEC.Controls.GalletecPhoenixMcv3Connector;
using CYNOTEC.Controls.GalletecDSub37Connector;
using CYNOTEC.Controls;

namespace PinAssignment {
	public partial class FormMain : Form {
		/// <summary>
		/// Fills the St2 VHDCI connector of the galletec332. The shared digital port and AI0/AI1 helpers
		/// run first. This method then adds the two analog outputs, the ground pins and the unused
		/// pins. No pin id is listed twice across the groups built here, so moving a pin means
		/// removing it from its old list.
		/// </summary>
		private void InitGalletecConnectorGalletec332Vhdci() {
			// Only plain property settings come before the helper calls. The helpers receive
			// nothing but the connector, so any board-specific detail they show comes through
			// these properties or through their own code.
			galletec332VhdciConnector.BoardName = _galletec332BoardName;
			// St2 is the designator given to all three VHDCI connectors set up in this file.
			galletec332VhdciConnector.Designator = "St2";
			// The galletec332 and galletec334 both use the 330 remarks text, while the galletec341 uses the 340
			// one.
			galletec332VhdciConnector.Remarks = _galletec330VhdciConnectorRemarks;
			// The two 33x digital port helpers and the AI0 and AI1 helpers run before this method
			// creates any group of its own.
			InitGalletecConnectorGalletec33xVhdciDIOPortA(galletec332VhdciConnector);
			InitGalletecConnectorGalletec33xVhdciDIOPortB(galletec332VhdciConnector);
			InitGalletecConnectorGalletec3xxVhdciPortAI0(galletec332VhdciConnector);
			InitGalletecConnectorGalletec3xxVhdciPortAI1(galletec332VhdciConnector);

			// The fourth PinGroup argument is kept equal to the number of AssignPin calls that
			// follow for that group. Here it is four: AO_0, AO_1 and one trigger pin for each.
			// Each group is added to PinGroups before any of its pins are assigned.
			var pg = new PinGroup( "Port AO_0, AO_1", "Analog Output", GroupType.Output, 4 ) { ActiveColor = Color.Sienna, InactiveColor = Color.BurlyWood };
			galletec332VhdciConnector.PinGroups.Add( pg );
			// i is the pin's position inside the current group. Every call but the last uses i++,
			// so the positions run 0, 1, 2, 3, and the final call passes 3 without stepping past
			// the group's size of 4.
			var i = 0;
			galletec332VhdciConnector.AssignPin( 119, "A52", "AO_0 +", pg, i++ );
			galletec332VhdciConnector.AssignPin( 120, "A53", "AO_1 +", pg, i++ );
			galletec332VhdciConnector.AssignPin( 28, "B40", "TRIG_AO_0", pg, i++ );
			galletec332VhdciConnector.AssignPin( 62, "B6", "TRIG_AO_1", pg, i );

			// Sixteen ground pins. The galletec334 uses the same pin ids here, while the galletec341 splits
			// these ids into separate GND_* signals.
			pg = new PinGroup( "General", "Ground", GroupType.General, 16 ) { ActiveColor = Color.DimGray, InactiveColor = Color.LightGray };
			galletec332VhdciConnector.PinGroups.Add( pg );
			// i goes back to 0 for every new group, because positions count within one group and
			// not across the whole connector.
			i = 0;
			// All sixteen ground pins carry the same signal name, GND_PC. Only their ids and
			// position labels tell them apart. The B-row pins come first, then the A-row pins,
			// which sets the positions: B5 is at 0 and A51 at 15.
			galletec332VhdciConnector.AssignPin( 63, "B5", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 58, "B10", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 56, "B12", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 50, "B18", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 33, "B35", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 32, "B36", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 29, "B39", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 24, "B44", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 22, "B46", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 16, "B52", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 84, "A17", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 85, "A18", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 86, "A19", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 87, "A20", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 88, "A21", "GND_PC", pg, i++ );
			galletec332VhdciConnector.AssignPin( 118, "A51", "GND_PC", pg, i );

			// This list has 58 entries to match the group size. On the galletec334, A54, A55, B42 and
			// B8 leave this list and become AO_2/AO_3 and their triggers, and its list shrinks to
			// 20.
			pg = new PinGroup( "Unused", "Not connected", GroupType.Unused, 58 ) { ActiveColor = Color.SlateGray, InactiveColor = Color.Lavender };
			galletec332VhdciConnector.PinGroups.Add( pg );
			// Positions here follow the order of the calls, not the order of the ids. The first
			// call, B1, is at 0, and the last, A63, passes 57.
			i = 0;
			galletec332VhdciConnector.AssignPin( 67, "B1", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 66, "B2", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 65, "B3", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 64, "B4", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 61, "B7", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 60, "B8", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 54, "B14", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 51, "B17", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 31, "B37", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 30, "B38", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 27, "B41", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 26, "B42", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 20, "B48", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 17, "B51", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 68, "A1", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 69, "A2", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 70, "A3", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 71, "A4", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 72, "A5", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 73, "A6", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 74, "A7", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 75, "A8", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 76, "A9", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 77, "A10", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 78, "A11", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 79, "A12", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 80, "A13", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 81, "A14", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 82, "A15", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 83, "A16", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 89, "A22", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 91, "A24", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 93, "A26", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 95, "A28", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 97, "A30", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 102, "A35", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 104, "A37", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 103, "A36", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 105, "A38", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 106, "A39", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 107, "A40", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 108, "A41", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 109, "A42", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 110, "A43", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 111, "A44", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 112, "A45", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 113, "A46", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 114, "A47", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 115, "A48", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 116, "A49", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 117, "A50", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 121, "A54", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 122, "A55", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 123, "A56", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 124, "A57", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 126, "A59", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 128, "A61", "n.c.", pg, i++ );
			galletec332VhdciConnector.AssignPin( 130, "A63", "n.c.", pg, i );
		}

		/// <summary>
		/// Passes this board's HDMI control and board name to the shared 3xx HDMI helper. The
		/// galletec334 calls the same helper, so editing it changes both connectors.
		/// </summary>
		private void InitGalletecConnectorGalletec332Hdmi() {
			InitGalletecConnectorGalletec3xxHdmi( galletec332HdmiConnector, _galletec332BoardName );
		}

		/// <summary>
		/// The 3xx St4 DSub25 helper is shared by the galletec332, galletec334 and galletec341 in
		/// this file. Each caller passes only its own control and board-name field.
		/// </summary>
		private void InitGalletecConnectorGalletec332DSub25St4() {
			InitGalletecConnectorGalletec3xxDSub25St4( galletec332DSub25ConnSt4, _galletec332BoardName );
		}

		/// <summary>
		/// The Mcv3 connectors of the galletec334, galletec341 and galletec342 all go through the
		/// same 3xx helper, each with its own control and board name.
		/// </summary>
		private void InitGalletecConnectorGalletec334Mcv3() {
			InitGalletecConnectorGalletec3xxMcv3( galletec334Mcv3Connector, _galletec334BoardName );
		}

		/// <summary>
		/// Fills the St2 VHDCI connector of the galletec334. It has the same layout as the galletec332 plus
		/// AI2/AI3 and two more analog outputs.
		/// </summary>
		private void InitGalletecConnectorGalletec334Vhdci() {
			galletec334VhdciConnector.BoardName = _galletec334BoardName;
			galletec334VhdciConnector.Designator = "St2";
			galletec334VhdciConnector.Remarks = _galletec330VhdciConnectorRemarks;
			InitGalletecConnectorGalletec33xVhdciDIOPortA( galletec334VhdciConnector );
			InitGalletecConnectorGalletec33xVhdciDIOPortB( galletec334VhdciConnector );
			InitGalletecConnectorGalletec3xxVhdciPortAI0( galletec334VhdciConnector );
			InitGalletecConnectorGalletec3xxVhdciPortAI1( galletec334VhdciConnector );
			// AI2 and AI3 are the only helper calls beyond those the galletec332 makes. The
			// galletec332's n.c. ids A1 to A16, A35 to A50, B14 and B48 appear in neither list
			// that this method builds, so this method does not assign them itself.
			InitGalletecConnectorGalletec3xxVhdciPortAI2( galletec334VhdciConnector );
			InitGalletecConnectorGalletec3xxVhdciPortAI3( galletec334VhdciConnector );

			// Eight entries: four AO outputs and one trigger pin for each. The four added pins
			// (A54, A55, B42, B8) are listed as n.c. on the galletec332.
			var pg = new PinGroup( "Port AO_0...AO_3", "Analog Output", GroupType.Output, 8 ) { ActiveColor = Color.Sienna, InactiveColor = Color.BurlyWood };
			galletec334VhdciConnector.PinGroups.Add( pg );
			var i = 0;
			// Outputs come before triggers, so AO_n sits at position n and its trigger at n + 4.
			// For example, TRIG_AO_2 on B42 gets position 6.
			galletec334VhdciConnector.AssignPin( 119, "A52", "AO_0 +", pg, i++ );
			galletec334VhdciConnector.AssignPin( 120, "A53", "AO_1 +", pg, i++ );
			galletec334VhdciConnector.AssignPin( 121, "A54", "AO_2 +", pg, i++ );
			galletec334VhdciConnector.AssignPin( 122, "A55", "AO_3 +", pg, i++ );
			galletec334VhdciConnector.AssignPin( 28, "B40", "TRIG_AO_0", pg, i++ );
			galletec334VhdciConnector.AssignPin( 62, "B6", "TRIG_AO_1", pg, i++ );
			galletec334VhdciConnector.AssignPin( 26, "B42", "TRIG_AO_2", pg, i++ );
			galletec334VhdciConnector.AssignPin( 60, "B8", "TRIG_AO_3", pg, i );

			// This ground group matches the galletec332 one in ids, labels, order and colors. Each
			// method builds its own copy, so editing one leaves the other unchanged.
			pg = new PinGroup( "General", "Ground", GroupType.General, 16 ) { ActiveColor = Color.DimGray, InactiveColor = Color.LightGray };
			galletec334VhdciConnector.PinGroups.Add( pg );
			i = 0;
			galletec334VhdciConnector.AssignPin( 63, "B5", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 58, "B10", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 56, "B12", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 50, "B18", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 33, "B35", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 32, "B36", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 29, "B39", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 24, "B44", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 22, "B46", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 16, "B52", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 84, "A17", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 85, "A18", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 86, "A19", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 87, "A20", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 88, "A21", "GND_PC", pg, i++ );
			galletec334VhdciConnector.AssignPin( 118, "A51", "GND_PC", pg, i );

			// The size of 20 comes from the galletec332's 58 unused pins, minus the four pins now
			// in the AO group and the 34 ids that this method does not list. The positions run 0
			// to 19.
			pg = new PinGroup( "Unused", "Not connected", GroupType.Unused, 20 ) { ActiveColor = Color.SlateGray, InactiveColor = Color.Lavender };
			galletec334VhdciConnector.PinGroups.Add( pg );
			i = 0;
			galletec334VhdciConnector.AssignPin( 67, "B1", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 66, "B2", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 65, "B3", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 64, "B4", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 61, "B7", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 51, "B17", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 31, "B37", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 30, "B38", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 27, "B41", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 17, "B51", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 89, "A22", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 91, "A24", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 93, "A26", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 95, "A28", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 97, "A30", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 123, "A56", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 124, "A57", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 126, "A59", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 128, "A61", "n.c.", pg, i++ );
			galletec334VhdciConnector.AssignPin( 130, "A63", "n.c.", pg, i );
		}

		private void InitGalletecConnectorGalletec334Hdmi() {
			InitGalletecConnectorGalletec3xxHdmi( galletec334HdmiConnector, _galletec334BoardName );
		}

		private void InitGalletecConnectorGalletec334DSub25St4() {
			InitGalletecConnectorGalletec3xxDSub25St4( galletec334DSub25ConnSt4, _galletec334BoardName );
		}

		private void InitGalletecConnectorGalletec341Mcv3() {
			InitGalletecConnectorGalletec3xxMcv3( galletec341Mcv3Connector, _galletec341BoardName );
		}

		/// <summary>
		/// Adds an eight-pin digital input group to whichever VHDCI connector it is given. In this
		/// file only the galletec341 method calls it. The order alternates between high and low
		/// B-row labels, so B43 is at 0, B9 at 1, and so on up to B15 at 7.
		/// </summary>
		private void InitGalletecConnectorGalletec34xVhdciDIPortA( Galletec2VhdciConnector vhdciConnector ) {
			var pg = new PinGroup( "Port A", "Digital Input", GroupType.Input, 8 ) { ActiveColor = Color.DarkBlue, InactiveColor = Color.PaleTurquoise };
			vhdciConnector.PinGroups.Add( pg );
			var i = 0;
			vhdciConnector.AssignPin( 25, "B43", "DI_0", pg, i++ );
			vhdciConnector.AssignPin( 59, "B9", "DI_1", pg, i++ );
			vhdciConnector.AssignPin( 23, "B45", "DI_2", pg, i++ );
			vhdciConnector.AssignPin( 57, "B11", "DI_3", pg, i++ );
			vhdciConnector.AssignPin( 21, "B47", "DI_4", pg, i++ );
			vhdciConnector.AssignPin( 55, "B13", "DI_5", pg, i++ );
			vhdciConnector.AssignPin( 19, "B49", "DI_6", pg, i++ );
			vhdciConnector.AssignPin( 53, "B15", "DI_7", pg, i );
		}

		/// <summary>
		/// There are sixteen pins for eight outputs, because each DO_n name is assigned to two
		/// pins. DO_n therefore sits at positions 2n and 2n + 1. For example, DO_4 is at positions
		/// 8 and 9 on A65 and A67, and the final DO_7 call on A60 passes 15.
		/// </summary>
		private void InitGalletecConnectorGalletec34xVhdciDOPortB( Galletec2VhdciConnector vhdciConnector ) {
			var pg = new PinGroup( "Port B", "Digital Output", GroupType.Output, 16 ) { ActiveColor = Color.DarkGreen, InactiveColor = Color.PaleGreen };
			vhdciConnector.PinGroups.Add( pg );
			var i = 0;
			vhdciConnector.AssignPin( 90, "A23", "DO_0", pg, i++ );
			vhdciConnector.AssignPin( 92, "A25", "DO_0", pg, i++ );
			vhdciConnector.AssignPin( 94, "A27", "DO_1", pg, i++ );
			vhdciConnector.AssignPin( 96, "A29", "DO_1", pg, i++ );
			vhdciConnector.AssignPin( 98, "A31", "DO_2", pg, i++ );
			vhdciConnector.AssignPin( 100, "A33", "DO_2", pg, i++ );
			vhdciConnector.AssignPin( 99, "A32", "DO_3", pg, i++ );
			vhdciConnector.AssignPin( 101, "A34", "DO_3", pg, i++ );
			vhdciConnector.AssignPin( 132, "A65", "DO_4", pg, i++ );
			vhdciConnector.AssignPin( 134, "A67", "DO_4", pg, i++ );
			vhdciConnector.AssignPin( 133, "A66", "DO_5", pg, i++ );
			vhdciConnector.AssignPin( 135, "A68", "DO_5", pg, i++ );
			vhdciConnector.AssignPin( 129, "A62", "DO_6", pg, i++ );
			vhdciConnector.AssignPin( 131, "A64", "DO_6", pg, i++ );
			vhdciConnector.AssignPin( 125, "A58", "DO_7", pg, i++ );
			vhdciConnector.AssignPin( 127, "A60", "DO_7", pg, i );
		}

		/// <summary>
		/// Fills the St2 VHDCI connector of the galletec341. It uses the 34x digital helpers instead of
		/// the 33x ones and has no analog output group.
		/// </summary>
		private void InitGalletecConnectorGalletec341Vhdci() {
			galletec341VhdciConnector.BoardName = _galletec341BoardName;
			galletec341VhdciConnector.Designator = "St2";
			galletec341VhdciConnector.Remarks = _galletec340VhdciConnectorRemarks;
			// AI0 and AI1 stay the shared 3xx helpers, so among the helper calls only the digital
			// ports differ from the galletec332.
			InitGalletecConnectorGalletec34xVhdciDIPortA( galletec341VhdciConnector );
			InitGalletecConnectorGalletec34xVhdciDOPortB( galletec341VhdciConnector );
			InitGalletecConnectorGalletec3xxVhdciPortAI0( galletec341VhdciConnector );
			InitGalletecConnectorGalletec3xxVhdciPortAI1( galletec341VhdciConnector );

			// Unlike the other groups, this one sets no ActiveColor or InactiveColor. Instead,
			// each pin gets its own pair through SetPinColors right after it is assigned: dark
			// gray on light gray for ground and trigger-ground signals, and dark red on coral for
			// VCC_IN_EXT and VCC_OUT_EXT. The size of 26 is the 18 pins before the comment further
			// down plus the 8 A-row VCC_OUT_EXT pins after it.
			var pg = new PinGroup( "General", "Vcc, Ground", GroupType.General, 26 );
			galletec341VhdciConnector.PinGroups.Add( pg );
			var i = 0;
			galletec341VhdciConnector.AssignPin( 16, "B52", "GND_AI", pg, i++ );
			// Each SetPinColors call repeats the id of the AssignPin call just before it. Moving
			// or renumbering a pin in this group therefore means changing both lines.
			galletec341VhdciConnector.SetPinColors( 16, Color.DimGray, Color.LightGray );
			galletec341VhdciConnector.AssignPin( 50, "B18", "GND_AI", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 50, Color.DimGray, Color.LightGray );
			galletec341VhdciConnector.AssignPin( 118, "A51", "GND_AI", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 118, Color.DimGray, Color.LightGray );
			galletec341VhdciConnector.AssignPin( 84, "A17", "GND_AI", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 84, Color.DimGray, Color.LightGray );
			// This AssignPin overload takes one more text after the signal name, "typ. 24V". In
			// this file it is given only to the VCC_IN_EXT and VCC_OUT_EXT pins, while the
			// ground-type pins use the shorter form.
			galletec341VhdciConnector.AssignPin( 27, "B41", "VCC_IN_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 27, Color.DarkRed, Color.Coral );
			galletec341VhdciConnector.AssignPin( 61, "B7", "VCC_IN_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 61, Color.DarkRed, Color.Coral );
			galletec341VhdciConnector.AssignPin( 29, "B39", "GND_IN_EXT", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 29, Color.DimGray, Color.LightGray );
			galletec341VhdciConnector.AssignPin( 63, "B5", "GND_IN_EXT", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 63, Color.DimGray, Color.LightGray );
			// B37, B3, B2 and B1, like B41 and B7 above, are in the unused lists of the
			// galletec332 and galletec334. Here they carry supply signals.
			galletec341VhdciConnector.AssignPin( 31, "B37", "VCC_OUT_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 31, Color.DarkRed, Color.Coral );
			galletec341VhdciConnector.AssignPin( 65, "B3", "VCC_OUT_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 65, Color.DarkRed, Color.Coral );
			galletec341VhdciConnector.AssignPin( 66, "B2", "VCC_OUT_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 66, Color.DarkRed, Color.Coral );
			galletec341VhdciConnector.AssignPin( 67, "B1", "VCC_OUT_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 67, Color.DarkRed, Color.Coral );
			galletec341VhdciConnector.AssignPin( 32, "B36", "GND_OUT_EXT", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 32, Color.DimGray, Color.LightGray );
			galletec341VhdciConnector.AssignPin( 33, "B35", "GND_OUT_EXT", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 33, Color.DimGray, Color.LightGray );
			galletec341VhdciConnector.AssignPin( 22, "B46", "TRIG_AI_GND", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 22, Color.DimGray, Color.LightGray );
			galletec341VhdciConnector.AssignPin( 56, "B12", "TRIG_AI_GND", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 56, Color.DimGray, Color.LightGray );
			galletec341VhdciConnector.AssignPin( 24, "B44", "TRIG_AO_GND", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 24, Color.DimGray, Color.LightGray );
			galletec341VhdciConnector.AssignPin( 58, "B10", "TRIG_AO_GND", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 58, Color.DimGray, Color.LightGray );
			// A24 to A30 and A57 to A63 are listed as n.c. on the galletec332 and galletec334 but carry
			// VCC_OUT_EXT here.
			galletec341VhdciConnector.AssignPin( 91, "A24", "VCC_OUT_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 91, Color.DarkRed, Color.Coral );
			galletec341VhdciConnector.AssignPin( 93, "A26", "VCC_OUT_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 93, Color.DarkRed, Color.Coral );
			galletec341VhdciConnector.AssignPin( 95, "A28", "VCC_OUT_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 95, Color.DarkRed, Color.Coral );
			galletec341VhdciConnector.AssignPin( 97, "A30", "VCC_OUT_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 97, Color.DarkRed, Color.Coral );
			galletec341VhdciConnector.AssignPin( 124, "A57", "VCC_OUT_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 124, Color.DarkRed, Color.Coral );
			galletec341VhdciConnector.AssignPin( 126, "A59", "VCC_OUT_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 126, Color.DarkRed, Color.Coral );
			galletec341VhdciConnector.AssignPin( 128, "A61", "VCC_OUT_EXT", "typ. 24V", pg, i++ );
			galletec341VhdciConnector.SetPinColors( 128, Color.DarkRed, Color.Coral );
			// A63 takes position 25, the last of the group's 26 slots, so this call passes i
			// without incrementing it.
			galletec341VhdciConnector.AssignPin( 130, "A63", "VCC_OUT_EXT", "typ. 24V", pg, i );
			galletec341VhdciConnector.SetPinColors( 130, Color.DarkRed, Color.Coral );

			// 52 entries. This list includes A52 to A55 and B6, B8, B40 and B42, which serve as
			// analog outputs or triggers on the galletec334.
			pg = new PinGroup( "Unused", "Not connected", GroupType.Unused, 52 ) { ActiveColor = Color.SlateGray, InactiveColor = Color.Lavender };
			galletec341VhdciConnector.PinGroups.Add( pg );
			i = 0;
			// Positions run 0 to 51, and the final call, for A56, passes 51.
			galletec341VhdciConnector.AssignPin( 64, "B4", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 62, "B6", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 60, "B8", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 54, "B14", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 51, "B17", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 30, "B38", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 28, "B40", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 26, "B42", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 20, "B48", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 17, "B51", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 68, "A1", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 69, "A2", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 70, "A3", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 71, "A4", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 72, "A5", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 73, "A6", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 74, "A7", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 75, "A8", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 76, "A9", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 77, "A10", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 78, "A11", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 79, "A12", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 80, "A13", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 81, "A14", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 82, "A15", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 83, "A16", "n.c.", pg, i++ );
			// A18 to A21 are GND_PC on the galletec332 and galletec334. Here they are n.c., since
			// the supply group above takes only 12 of those boards' 16 ground ids.
			galletec341VhdciConnector.AssignPin( 85, "A18", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 86, "A19", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 87, "A20", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 88, "A21", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 89, "A22", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 102, "A35", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 103, "A36", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 104, "A37", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 105, "A38", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 106, "A39", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 107, "A40", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 108, "A41", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 109, "A42", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 110, "A43", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 111, "A44", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 112, "A45", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 113, "A46", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 114, "A47", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 115, "A48", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 116, "A49", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 117, "A50", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 119, "A52", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 120, "A53", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 121, "A54", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 122, "A55", "n.c.", pg, i++ );
			galletec341VhdciConnector.AssignPin( 123, "A56", "n.c.", pg, i );
		}

		/// <summary>
		/// The galletec341 uses the 34x HDMI layout, while the galletec332 and galletec334 use the 3xx one.
		/// </summary>
		private void InitGalletecConnectorGalletec341Hdmi() {
			InitGalletecConnectorGalletec34xHdmi( galletec341HdmiConnector, _galletec341BoardName );
		}

		/// <summary>
		/// The St4 DSub25 layout is the same 3xx one used by the galletec332 and galletec334, and only the
		/// board name differs.
		/// </summary>
		private void InitGalletecConnectorGalletec341DSub25St4() {
			InitGalletecConnectorGalletec3xxDSub25St4( galletec341DSub25ConnSt4, _galletec341BoardName );
		}

		/// <summary>
		/// In this file the galletec342 appears only for its Mcv3 connector, which uses the same
		/// 3xx helper as the galletec334 and galletec341.
		/// </summary>
		private void InitGalletecConnectorGalletec342Mcv3() {
			InitGalletecConnectorGalletec3xxMcv3( galletec342Mcv3Connector, _galletec342BoardName );
		}
	}
}
