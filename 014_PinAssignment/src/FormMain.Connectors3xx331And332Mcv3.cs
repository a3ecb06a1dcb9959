/*
 * Fills the form's connector controls with pin tables for two boards: the HDMI connector St3, the
 * VHDCI connector St2, and calls that pass the Mcv3 and DSub25 connectors to shared helpers. Each
 * routine creates PinGroup objects, gives them colours, appends them to the connector's PinGroups
 * list, and then calls AssignPin once per physical pin. Those calls pass a connector index, a
 * printed pin label, a signal name, an optional description, the group, and a running position p.
 * The per-port VHDCI helpers set no board name, designator or remarks, so the board-level method
 * that calls them sets those fields first. All work happens by side effect on connector fields of
 * FormMain; nothing is returned.
 */
using System.Windows.Forms;
using System.Drawing;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using CYNOTEC.Controls;
using CYNOTEC.Controls.GalletecPhoenix2x2Connector;
using CYNOTEC.Controls.GalletecDSub37Connector;
using CYNOTEC.Controls.GalletecDSub25Connector;
using CYNOTEC.Controls.GalletecDSub78Connector;
using CYNOTEC.Controls.GalletecMmcx4Connector;
using CYNOTEC.Controls.GalletecMmcx8Connector;
using CYNOTEC.Controls.GalletecHdmiConnector;
using CYNOTEC.Controls.Galletec2VhdciConnector;
using CYNOTEC.Controls.GalletecPhoenixMcv3Connector;

namespace PinAssignment
{
    /// <summary>
    /// Main form
    /// </summary>
    public partial class FormMain : Form
    {
        /// <summary>
        /// Intialize an GalletecHdmiConnector instance with pin definition for the GALLETEC30x/33x/35x
        /// </summary>
        /// <param name="galletec3xxHdmiConnector">GalletecHdmiConnector object</param>
        private void InitGalletecConnectorGalletec3xxHdmi(GalletecHdmiConnector galletec3xxHdmiConnector, string boardName)
        {
            // Only the board name comes from the caller, so the same St3 layout serves any board
            // that calls this. The designator and the three remark lines are the same for every
            // such board.
            galletec3xxHdmiConnector.BoardName = boardName;
            galletec3xxHdmiConnector.Designator = "St3";
            galletec3xxHdmiConnector.Remarks = new string[] { "HDMI connector St3", "The logical function of the reserved pins is not yet available.", "These pins must not be connected." };

            // Both locals are reused for all three groups. Each group creates a new PinGroup and
            // resets p to 0, so positions start again inside each group.
            PinGroup pinGroup;
            int p;

            // Group: Reserved
            pinGroup = new PinGroup("Port ", "Reserved", GroupType.InOut, 12);
            // The reserved pins get group-level colours. The ground and supply pins further down
            // are coloured one pin at a time instead.
            pinGroup.ActiveColor = Color.DarkBlue;
            pinGroup.InactiveColor = Color.PaleTurquoise;
            galletec3xxHdmiConnector.PinGroups.Add(pinGroup);

            // For this connector the label string is always 19 minus the index: index 0 gets "19",
            // index 9 gets "10", index 18 gets "1". The 12 calls match the size of 12 given to the
            // group, and p ends at 12.
            p = 0;
            // This overload takes a fourth text, "Reserved", as an extra description. The ground
            // and n.c. calls below use the shorter form without it.
            galletec3xxHdmiConnector.AssignPin(0,  "19", "res", "Reserved", pinGroup, p++);
            galletec3xxHdmiConnector.AssignPin(2,  "17", "res", "Reserved", pinGroup, p++);
            galletec3xxHdmiConnector.AssignPin(3,  "16", "res", "Reserved", pinGroup, p++);
            galletec3xxHdmiConnector.AssignPin(4,  "15", "res", "Reserved", pinGroup, p++);
            galletec3xxHdmiConnector.AssignPin(5,  "14", "res", "Reserved", pinGroup, p++);
            galletec3xxHdmiConnector.AssignPin(6,  "13", "res", "Reserved", pinGroup, p++);
            galletec3xxHdmiConnector.AssignPin(7,  "12", "res", "Reserved", pinGroup, p++);
            galletec3xxHdmiConnector.AssignPin(9,  "10", "res", "Reserved", pinGroup, p++);
            galletec3xxHdmiConnector.AssignPin(10,  "9", "res", "Reserved", pinGroup, p++);
            galletec3xxHdmiConnector.AssignPin(13,  "6", "res", "Reserved", pinGroup, p++);
            galletec3xxHdmiConnector.AssignPin(15,  "4", "res", "Reserved", pinGroup, p++);
            galletec3xxHdmiConnector.AssignPin(18,  "1", "res", "Reserved", pinGroup, p++);

            // Group: Vcc, ground
            pinGroup = new PinGroup("General", "Vcc, Ground", GroupType.General, 5);
            // No group colours are set for this General group. Every one of its five pins gets its
            // own colour pair through SetPinColors directly after it is assigned.
            galletec3xxHdmiConnector.PinGroups.Add(pinGroup);

            p = 0;
            // The four GND_PC pins all get DimGray and LightGray. The same pair is used as group
            // colours for the ground group in the VHDCI routine below.
            galletec3xxHdmiConnector.AssignPin(17,  "2", "GND_PC", pinGroup, p++);
            galletec3xxHdmiConnector.SetPinColors(17, Color.DimGray, Color.LightGray);
            galletec3xxHdmiConnector.AssignPin(14,  "5", "GND_PC", pinGroup, p++);
            galletec3xxHdmiConnector.SetPinColors(14, Color.DimGray, Color.LightGray);
            galletec3xxHdmiConnector.AssignPin(11,  "8", "GND_PC", pinGroup, p++);
            galletec3xxHdmiConnector.SetPinColors(11, Color.DimGray, Color.LightGray);
            galletec3xxHdmiConnector.AssignPin(8, "11", "GND_PC", pinGroup, p++);
            galletec3xxHdmiConnector.SetPinColors(8, Color.DimGray, Color.LightGray);
            // The supply pin gets a description and a red colour pair, which sets it apart from
            // the grey ground pins in the same group.
            galletec3xxHdmiConnector.AssignPin(1, "18", "VCC_OUT", "3.3V or 5V", pinGroup, p++);
            galletec3xxHdmiConnector.SetPinColors(1, Color.DarkRed, Color.Coral);

            // Group: Unused
            pinGroup = new PinGroup("Unused", "Not connected", GroupType.Unused, 2);
            pinGroup.ActiveColor = Color.SlateGray;
            pinGroup.InactiveColor = Color.Lavender;
            galletec3xxHdmiConnector.PinGroups.Add(pinGroup);

            // With these two calls, indices 0 to 18 are all assigned once across the three groups:
            // 12 reserved, 5 general and 2 unused, 19 in total.
            p = 0;
            galletec3xxHdmiConnector.AssignPin(16,  "3", "n.c.", pinGroup, p++);
            galletec3xxHdmiConnector.AssignPin(12,  "7", "n.c.", pinGroup, p++);
        }

        /// <summary>
        /// Intialize an GalletecPhoenixMcv3Connector instance with pin definition for the GALLETEC331
        /// </summary>
        private void InitGalletecConnectorGalletec331Mcv3()
        {
            // The whole layout comes from the shared helper. The GALLETEC331 and GALLETEC332 versions differ
            // only in the connector instance and board name passed in.
            InitGalletecConnectorGalletec3xxMcv3(this.galletec331Mcv3Connector, _galletec331BoardName);
        }

        /// <summary>
        /// Intialize an Galletec2VhdciConnector instance with pin definition for the GALLETEC331
        /// </summary>
        /// <param name="vhdciConnector">Galletec2VhdciConnector object</param>
        private void InitGalletecConnectorGalletec33xVhdciDIOPortA(Galletec2VhdciConnector vhdciConnector)
        {
            // The connector's BoardName, Designator and Remarks are left untouched here. The
            // board-level caller sets them, and this method only appends one group to the
            // connector.
            PinGroup pinGroup;
            int p;

            // Group: Port A
            pinGroup = new PinGroup("Port A", "Digital Input/Output", GroupType.InOut, 16);
            // The group is created with size 16, and exactly 16 AssignPin calls follow, so p runs
            // from 0 to 15.
            pinGroup.ActiveColor = Color.DarkGreen;
            pinGroup.InactiveColor = Color.PaleGreen;
            vhdciConnector.PinGroups.Add(pinGroup);

            // Indices from 68 upward carry A labels, where the label number is the index minus 67.
            // For example, 90 gives A23 and 135 gives A68. All Port A pins sit on the A side.
            p = 0;
            // Each DIO_A signal name goes to two consecutive calls with different indices. For
            // example, DIO_A0 is placed on both 90 (A23) and 92 (A25), giving eight names spread
            // over sixteen positions.
            vhdciConnector.AssignPin(90, "A23", "DIO_A0", pinGroup, p++);
            vhdciConnector.AssignPin(92, "A25", "DIO_A0", pinGroup, p++);
            vhdciConnector.AssignPin(94, "A27", "DIO_A1", pinGroup, p++);
            vhdciConnector.AssignPin(96, "A29", "DIO_A1", pinGroup, p++);
            vhdciConnector.AssignPin(98, "A31", "DIO_A2", pinGroup, p++);
            vhdciConnector.AssignPin(100, "A33", "DIO_A2", pinGroup, p++);
            vhdciConnector.AssignPin(99, "A32", "DIO_A3", pinGroup, p++);
            vhdciConnector.AssignPin(101, "A34", "DIO_A3", pinGroup, p++);
            vhdciConnector.AssignPin(132, "A65", "DIO_A4", pinGroup, p++);
            vhdciConnector.AssignPin(134, "A67", "DIO_A4", pinGroup, p++);
            vhdciConnector.AssignPin(133, "A66", "DIO_A5", pinGroup, p++);
            vhdciConnector.AssignPin(135, "A68", "DIO_A5", pinGroup, p++);
            vhdciConnector.AssignPin(129, "A62", "DIO_A6", pinGroup, p++);
            vhdciConnector.AssignPin(131, "A64", "DIO_A6", pinGroup, p++);
            vhdciConnector.AssignPin(125, "A58", "DIO_A7", pinGroup, p++);
            vhdciConnector.AssignPin(127, "A60", "DIO_A7", pinGroup, p++);
        }

        /// <summary>
        /// Intialize an Galletec2VhdciConnector instance with pin definition for the GALLETEC33x
        /// </summary>
        /// <param name="vhdciConnector">Galletec2VhdciConnector object</param>
        private void InitGalletecConnectorGalletec33xVhdciDIOPortB(Galletec2VhdciConnector vhdciConnector)
        {
            PinGroup pinGroup;
            int p;

            // Group: Port B
            pinGroup = new PinGroup("Port B", "Digital Input/Output", GroupType.InOut, 8);
            // The Port B group is created with size 8, and one AssignPin call follows for each of
            // DIO_B0 to DIO_B7.
            pinGroup.ActiveColor = Color.DarkBlue;
            pinGroup.InactiveColor = Color.PaleTurquoise;
            vhdciConnector.PinGroups.Add(pinGroup);

            // Indices below 68 carry B labels, where the label number is 68 minus the index. For
            // example, 25 gives B43 and 59 gives B9. The bit order switches between the 20s and
            // the 50s index ranges.
            p = 0;
            vhdciConnector.AssignPin(25, "B43", "DIO_B0", pinGroup, p++);
            vhdciConnector.AssignPin(59, "B9", "DIO_B1", pinGroup, p++);
            vhdciConnector.AssignPin(23, "B45", "DIO_B2", pinGroup, p++);
            vhdciConnector.AssignPin(57, "B11", "DIO_B3", pinGroup, p++);
            vhdciConnector.AssignPin(21, "B47", "DIO_B4", pinGroup, p++);
            vhdciConnector.AssignPin(55, "B13", "DIO_B5", pinGroup, p++);
            vhdciConnector.AssignPin(19, "B49", "DIO_B6", pinGroup, p++);
            vhdciConnector.AssignPin(53, "B15", "DIO_B7", pinGroup, p++);
        }

        /// <summary>
        /// Intialize an Galletec2VhdciConnector instance with pin definition for the GALLETEC30x/33x/35x
        /// </summary>
        /// <param name="vhdciConnector">Galletec2VhdciConnector object</param>
        private void InitGalletecConnectorGalletec3xxVhdciPortAI0(Galletec2VhdciConnector vhdciConnector)
        {
            PinGroup pinGroup;
            int p;

            // Group: Port AI 0
            pinGroup = new PinGroup("Port AI 0", "Analog Input", GroupType.Input, 17);
            // The size 17 covers eight +/- pairs plus one trigger pin.
            pinGroup.ActiveColor = Color.Purple;
            pinGroup.InactiveColor = Color.Thistle;
            vhdciConnector.PinGroups.Add(pinGroup);

            // Each pair is assigned + first, then -. Here the - index is always the + index plus
            // 34, for example 0 (B68) and 34 (B34). The B label rule, 68 minus the index, still
            // applies.
            p = 0;
	        vhdciConnector.AssignPin(0,  "B68", "AI_0 +", pinGroup, p++);
	        vhdciConnector.AssignPin(34, "B34", "AI_0 -", pinGroup, p++);
	        vhdciConnector.AssignPin(2,  "B66", "AI_1 +", pinGroup, p++);
	        vhdciConnector.AssignPin(36, "B32", "AI_1 -", pinGroup, p++);
	        vhdciConnector.AssignPin(4,  "B64", "AI_2 +", pinGroup, p++);
	        vhdciConnector.AssignPin(38, "B30", "AI_2 -", pinGroup, p++);
	        vhdciConnector.AssignPin(6,  "B62", "AI_3 +", pinGroup, p++);
	        vhdciConnector.AssignPin(40, "B28", "AI_3 -", pinGroup, p++);
	        vhdciConnector.AssignPin(8,  "B60", "AI_4 +", pinGroup, p++);
	        vhdciConnector.AssignPin(42, "B26", "AI_4 -", pinGroup, p++);
	        vhdciConnector.AssignPin(10, "B58", "AI_5 +", pinGroup, p++);
	        vhdciConnector.AssignPin(44, "B24", "AI_5 -", pinGroup, p++);
	        vhdciConnector.AssignPin(12, "B56", "AI_6 +", pinGroup, p++);
	        vhdciConnector.AssignPin(46, "B22", "AI_6 -", pinGroup, p++);
	        vhdciConnector.AssignPin(14, "B54", "AI_7 +", pinGroup, p++);
	        vhdciConnector.AssignPin(48, "B20", "AI_7 -", pinGroup, p++);
	        // The trigger is the seventeenth call (p = 16). Its index 18 gives label B50.
	        vhdciConnector.AssignPin(18, "B50", "TRIG_AI0", pinGroup, p++);
        }

        /// <summary>
        /// Intialize an Galletec2VhdciConnector instance with pin definition for the GALLETEC30x/33x/35x
        /// </summary>
        /// <param name="vhdciConnector">Galletec2VhdciConnector object</param>
        private void InitGalletecConnectorGalletec3xxVhdciPortAI1(Galletec2VhdciConnector vhdciConnector)
        {
            PinGroup pinGroup;
            int p;

            // Group: Port AI 1
            pinGroup = new PinGroup("Port AI 1", "Analog Input", GroupType.Input, 17);
            // This group uses the same size and layout as AI 0 but different colours, so the two
            // neighbouring analog groups can be told apart.
            pinGroup.ActiveColor = Color.Firebrick;
            pinGroup.InactiveColor = Color.LightPink;
            vhdciConnector.PinGroups.Add(pinGroup);

            // Here the - index is the + index minus 34, for example 49 (B19) and 15 (B53). These
            // are the B-side indices left free by AI 0, and the channel numbers continue from 8 to
            // 15.
            p = 0;
	        vhdciConnector.AssignPin(49, "B19", "AI_8 +", pinGroup, p++);
	        vhdciConnector.AssignPin(15, "B53", "AI_8 -", pinGroup, p++);
	        vhdciConnector.AssignPin(47, "B21", "AI_9 +", pinGroup, p++);
	        vhdciConnector.AssignPin(13, "B55", "AI_9 -", pinGroup, p++);
	        vhdciConnector.AssignPin(45, "B23", "AI_10 +", pinGroup, p++);
	        vhdciConnector.AssignPin(11, "B57", "AI_10 -", pinGroup, p++);
	        vhdciConnector.AssignPin(43, "B25", "AI_11 +", pinGroup, p++);
	        vhdciConnector.AssignPin(9,  "B59", "AI_11 -", pinGroup, p++);
	        vhdciConnector.AssignPin(41, "B27", "AI_12 +", pinGroup, p++);
	        vhdciConnector.AssignPin(7,  "B61", "AI_12 -", pinGroup, p++);
	        vhdciConnector.AssignPin(39, "B29", "AI_13 +", pinGroup, p++);
	        vhdciConnector.AssignPin(5,  "B63", "AI_13 -", pinGroup, p++);
	        vhdciConnector.AssignPin(37, "B31", "AI_14 +", pinGroup, p++);
	        vhdciConnector.AssignPin(3,  "B65", "AI_14 -", pinGroup, p++);
	        vhdciConnector.AssignPin(35, "B33", "AI_15 +", pinGroup, p++);
	        vhdciConnector.AssignPin(1,  "B67", "AI_15 -", pinGroup, p++);
	        // The trigger for this group is index 52, which gives label B16.
	        vhdciConnector.AssignPin(52, "B16", "TRIG_AI1", pinGroup, p++);
        }

        /// <summary>
        /// Intialize an Galletec2VhdciConnector instance with pin definition for the GALLETEC33x
        /// </summary>
        /// <param name="vhdciConnector">Galletec2VhdciConnector object</param>
        private void InitGalletecConnectorGalletec3xxVhdciPortAI2(Galletec2VhdciConnector vhdciConnector)
        {
            PinGroup pinGroup;
            int p;

            // Group: Port AI 2
            pinGroup = new PinGroup("Port AI 2", "Analog Input", GroupType.Input, 17);
            // This reuses the Purple and Thistle pair from Port AI 0.
            pinGroup.ActiveColor = Color.Purple;
            pinGroup.InactiveColor = Color.Thistle;
            vhdciConnector.PinGroups.Add(pinGroup);
            
            // These pairs lie on the A side. The - index is the + index plus 34, for example 82
            // (A15) and 116 (A49), and the labels follow the rule of index minus 67. Only the
            // trigger, index 20 (B48), is on the B side.
            p = 0;
	        vhdciConnector.AssignPin(82, "A15", "AI_16 +", pinGroup, p++);
	        vhdciConnector.AssignPin(116,"A49", "AI_16 -", pinGroup, p++);
	        vhdciConnector.AssignPin(80, "A13", "AI_17 +", pinGroup, p++);
	        vhdciConnector.AssignPin(114,"A47", "AI_17 -", pinGroup, p++);
	        vhdciConnector.AssignPin(78, "A11", "AI_18 +", pinGroup, p++);
	        vhdciConnector.AssignPin(112,"A45", "AI_18 -", pinGroup, p++);
	        vhdciConnector.AssignPin(76, "A9",  "AI_19 +", pinGroup, p++);
	        vhdciConnector.AssignPin(110,"A43", "AI_19 -", pinGroup, p++);
	        vhdciConnector.AssignPin(74, "A7",  "AI_20 +", pinGroup, p++);
	        vhdciConnector.AssignPin(108,"A41", "AI_20 -", pinGroup, p++);
	        vhdciConnector.AssignPin(72, "A5",  "AI_21 +", pinGroup, p++);
	        vhdciConnector.AssignPin(106,"A39", "AI_21 -", pinGroup, p++);
	        vhdciConnector.AssignPin(70, "A3",  "AI_22 +", pinGroup, p++);
	        vhdciConnector.AssignPin(104,"A37", "AI_22 -", pinGroup, p++);
	        vhdciConnector.AssignPin(68, "A1",  "AI_23 +", pinGroup, p++);
	        vhdciConnector.AssignPin(102,"A35", "AI_23 -", pinGroup, p++);
	        // The GALLETEC331 routine below puts index 20 / B48, and all A-side indices used here,
	        // in its n.c. group. This helper and that unused group therefore cannot both be
	        // applied to the same connector without giving one index twice.
	        vhdciConnector.AssignPin(20, "B48", "TRIG_AI2", pinGroup, p++);
        }

        /// <summary>
        /// Intialize an Galletec2VhdciConnector instance with pin definition for the GALLETEC33x
        /// </summary>
        /// <param name="vhdciConnector">Galletec2VhdciConnector object</param>
        private void InitGalletecConnectorGalletec3xxVhdciPortAI3(Galletec2VhdciConnector vhdciConnector)
        {
            PinGroup pinGroup;
            int p;

            // Group: Port AI 3
            pinGroup = new PinGroup("Port AI 3", "Analog Input", GroupType.Input, 17);
            // The colour pair differs from the other three analog groups.
            pinGroup.ActiveColor = Color.DarkMagenta;
            pinGroup.InactiveColor = Color.Plum;
            vhdciConnector.PinGroups.Add(pinGroup);

            // The - index is the + index minus 34, for example 117 (A50) and 83 (A16). These are
            // the A-side indices left free by AI 2.
            p = 0;
	        vhdciConnector.AssignPin(117,"A50", "AI_24 +", pinGroup, p++);
	        vhdciConnector.AssignPin(83, "A16", "AI_24 -", pinGroup, p++);
	        vhdciConnector.AssignPin(115,"A48", "AI_25 +", pinGroup, p++);
	        vhdciConnector.AssignPin(81, "A14", "AI_25 -", pinGroup, p++);
	        vhdciConnector.AssignPin(113,"A46", "AI_26 +", pinGroup, p++);
	        vhdciConnector.AssignPin(79, "A12", "AI_26 -", pinGroup, p++);
	        vhdciConnector.AssignPin(111,"A44", "AI_27 +", pinGroup, p++);
	        vhdciConnector.AssignPin(77, "A10", "AI_27 -", pinGroup, p++);
	        vhdciConnector.AssignPin(109,"A42", "AI_28 +", pinGroup, p++);
	        vhdciConnector.AssignPin(75, "A8",  "AI_28 -", pinGroup, p++);
	        vhdciConnector.AssignPin(107,"A40", "AI_29 +", pinGroup, p++);
	        vhdciConnector.AssignPin(73, "A6",  "AI_29 -", pinGroup, p++);
	        vhdciConnector.AssignPin(105,"A38", "AI_30 +", pinGroup, p++);
	        vhdciConnector.AssignPin(71, "A4",  "AI_30 -", pinGroup, p++);
	        vhdciConnector.AssignPin(103,"A36", "AI_31 +", pinGroup, p++);
	        vhdciConnector.AssignPin(69, "A2",  "AI_31 -", pinGroup, p++);
	        // The trigger, index 54 / B14, is also one of the indices the GALLETEC331 routine
	        // lists as n.c.
	        vhdciConnector.AssignPin(54, "B14", "TRIG_AI3", pinGroup, p++);
        }

        /// <summary>
        /// Intialize an Galletec2VhdciConnector instance with pin definition for the GALLETEC331
        /// </summary>
        private void InitGalletecConnectorGalletec331Vhdci()
        {
            // These three fields are set before the helpers run, because the helpers only add
            // groups and pins.
            galletec331VhdciConnector.BoardName = _galletec331BoardName;
            galletec331VhdciConnector.Designator = "St2";
            // The remarks come from a field with a different board number in its name; it is used
            // as it stands.
            galletec331VhdciConnector.Remarks = _galletec330VhdciConnectorRemarks;

            // Each helper calls PinGroups.Add, so the list order follows this call order: Port A,
            // Port B, AI 0, AI 1, then the Ground and Unused groups built below. Port AI 2 and AI
            // 3 are not added for this board.
            InitGalletecConnectorGalletec33xVhdciDIOPortA(this.galletec331VhdciConnector);
            InitGalletecConnectorGalletec33xVhdciDIOPortB(this.galletec331VhdciConnector);
            InitGalletecConnectorGalletec3xxVhdciPortAI0(this.galletec331VhdciConnector);
            InitGalletecConnectorGalletec3xxVhdciPortAI1(this.galletec331VhdciConnector);

            PinGroup pinGroup;
            int p;

            // Group: Ground
            pinGroup = new PinGroup("General", "Ground", GroupType.General, 10);
            // The ground group takes the same colours as group colours that the HDMI ground pins
            // received one pin at a time.
            pinGroup.ActiveColor = Color.DimGray;
            pinGroup.InactiveColor = Color.LightGray;
            galletec331VhdciConnector.PinGroups.Add(pinGroup);

            // There are ten ground pins on both sides of the connector. Index 84 gives A17 and 118
            // gives A51, following the rule of index minus 67; the others follow the B rule of 68
            // minus the index.
            p = 0;
	        galletec331VhdciConnector.AssignPin(63, "B5",  "GND_PC", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(56, "B12", "GND_PC", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(50, "B18", "GND_PC", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(33, "B35", "GND_PC", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(32, "B36", "GND_PC", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(29, "B39", "GND_PC", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(22, "B46", "GND_PC", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(16, "B52", "GND_PC", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(84, "A17", "GND_PC", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(118,"A51", "GND_PC", pinGroup, p++);

            // Group: Unused
            pinGroup = new PinGroup("Unused", "Not connected", GroupType.Unused, 68);
            // The size 68 makes the totals add up: 16 + 8 + 17 + 17 + 10 + 68 = 136, which is
            // every index from 0 to 135. Each of these indices appears once across all the groups
            // on this connector.
            pinGroup.ActiveColor = Color.SlateGray;
            pinGroup.InactiveColor = Color.Lavender;
            galletec331VhdciConnector.PinGroups.Add(pinGroup);

            // This list holds every index not used by Port A, Port B, AI 0, AI 1 or Ground. That
            // includes the pins that Port AI 2 and AI 3 would use, so enabling those ports for
            // this board would mean removing their indices from here.
            p = 0;
	        galletec331VhdciConnector.AssignPin(67, "B1",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(66, "B2",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(65, "B3",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(64, "B4",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(62, "B6",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(61, "B7",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(60, "B8",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(58, "B10", "n.c.", pinGroup, p++);
	        // Index 54 / B14 is the TRIG_AI3 position in the AI 3 helper. It is left unconnected
	        // on this board.
	        galletec331VhdciConnector.AssignPin(54, "B14", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(51, "B17", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(31, "B37", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(30, "B38", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(28, "B40", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(27, "B41", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(26, "B42", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(24, "B44", "n.c.", pinGroup, p++);
	        // Index 20 / B48 is the TRIG_AI2 position in the AI 2 helper, and it is listed as n.c.
	        // here for the same reason.
	        galletec331VhdciConnector.AssignPin(20, "B48", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(17, "B51", "n.c.", pinGroup, p++);
	        // A1 to A16 (indices 68 to 83) are half of the AI 2 and AI 3 pairs. The other half are
	        // A35 to A50 (indices 102 to 117), which appear further down in this list.
	        galletec331VhdciConnector.AssignPin(68, "A1",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(69, "A2",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(70, "A3",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(71, "A4",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(72, "A5",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(73, "A6",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(74, "A7",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(75, "A8",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(76, "A9",  "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(77, "A10", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(78, "A11", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(79, "A12", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(80, "A13", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(81, "A14", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(82, "A15", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(83, "A16", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(85, "A18", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(86, "A19", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(87, "A20", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(88, "A21", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(89, "A22", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(91, "A24", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(93, "A26", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(95, "A28", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(97, "A30", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(102,"A35", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(103,"A36", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(104,"A37", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(105,"A38", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(106,"A39", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(107,"A40", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(108,"A41", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(109,"A42", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(110,"A43", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(111,"A44", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(112,"A45", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(113,"A46", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(114,"A47", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(115,"A48", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(116,"A49", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(117,"A50", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(119,"A52", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(120,"A53", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(121,"A54", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(122,"A55", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(123,"A56", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(124,"A57", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(126,"A59", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(128,"A61", "n.c.", pinGroup, p++);
	        galletec331VhdciConnector.AssignPin(130,"A63", "n.c.", pinGroup, p++);
        }

        /// <summary>
        /// Intialize an GalletecHdmiConnector instance with pin definition for the GALLETEC331
        /// </summary>
        private void InitGalletecConnectorGalletec331Hdmi()
        {
            // The whole St3 layout comes from the shared HDMI routine above; only this board's
            // connector field and board name are passed in.
            InitGalletecConnectorGalletec3xxHdmi(this.galletec331HdmiConnector, _galletec331BoardName);
        }

        /// <summary>
        /// Intialize an GalletecDSub25Connector instance with pin definition for the GALLETEC331
        /// </summary>
        private void InitGalletecConnectorGalletec331DSub25St4()
        {
            // The layout is built by a shared DSub25 St4 helper, given this board's connector
            // field and board name.
            InitGalletecConnectorGalletec3xxDSub25St4(this.galletec331DSub25ConnSt4, _galletec331BoardName);
        }

        /// <summary>
        /// Intialize an GalletecPhoenixMcv3Connector instance with pin definition for the GALLETEC332
        /// </summary>
        private void InitGalletecConnectorGalletec332Mcv3()
        {
            // This is the GALLETEC332 counterpart of the Mcv3 call above. Only the connector field
            // and the board name change.
            InitGalletecConnectorGalletec3xxMcv3(this.galletec332Mcv3Connector, _galletec332BoardName);
        }
    }
}
