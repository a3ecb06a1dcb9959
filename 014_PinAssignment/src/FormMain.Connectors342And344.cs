/*
 * Fills connector controls for two boards with pin tables. Each method sets a control's board
 * name, designator and remarks, then adds PinGroup objects to its PinGroups list and places pins
 * into them with AssignPin. Each pin gets a connector pin number, a printed label, a description,
 * an optional remark and a running index within its group. The two VHDCI setups share four port
 * helpers and one remarks array, then each writes its own analog-output, General and Unused
 * groups. The HDMI and D-Sub 25 setups of both boards call shared helpers, passing only the
 * control and board name. In this file every group is added to PinGroups before its pins are
 * assigned, and a counter i is reset to zero for each group.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using PdfSharp.Pdf;

using CYNOTEC.Controls;



namespace PinAssignment
{
    public partial class FormMain : System.Windows.Forms.Form
    {
        #region Pin assignment and label initialization
        // ========================================================================================
        // Pin assignment and label initialization
        // ========================================================================================

        #region GALLETEC342 connectors
        // ========================================================================================
        // GALLETEC342 connectors
        // ========================================================================================

        /// <summary>
        /// GALLETEC342 VHDCI connector
        /// </summary>
        private void InitGalletecConnectorGalletec342Vhdci()
        {
            // The board name is the first property set on the control. Of the three header values,
            // only this one differs from the GALLETEC344 VHDCI setup further down.
            galletec342VhdciConnector.BoardName = _galletec342BoardName;
            // St2 marks the VHDCI connector on both boards. The HDMI helper further down uses St3
            // for its controls.
            galletec342VhdciConnector.Designator = "St2";
            // The GALLETEC344 VHDCI setup uses the same remarks array, so this text must hold for both
            // boards.
            galletec342VhdciConnector.Remarks = _galletec340VhdciConnectorRemarks;

            // The GALLETEC344 VHDCI setup calls these same four helpers and then adds AI2 and AI3.
            InitGalletecConnectorGalletec34xVhdciDIPortA(galletec342VhdciConnector);
            InitGalletecConnectorGalletec34xVhdciDOPortB(galletec342VhdciConnector);
            InitGalletecConnectorGalletec3xxVhdciPortAI0(galletec342VhdciConnector);
            InitGalletecConnectorGalletec3xxVhdciPortAI1(galletec342VhdciConnector);

            // ---------------------------------------------------------------------------------
            // Analog Output
            // Input & Output trigger
            // ---------------------------------------------------------------------------------
            PinGroup pinGroup = new CYNOTEC.Controls.PinGroup("Port AO_0, AO_1", "Analog Output", GroupType.Output, 8)
            {
                ActiveColor = Color.Sienna,
                InactiveColor = Color.BurlyWood,
            };
            // The group is added to the control before any of its pins is assigned. The eight
            // AssignPin calls below fill indices 0 through 7, which matches the size 8 given to
            // the constructor.
            galletec342VhdciConnector.PinGroups.Add(pinGroup);
            // i is a running index. Each call passes the current value and then increments it, so
            // the first pin gets 0. After the last call in a group, i equals the number of pins
            // placed, here 8.
            int i = 0;
            // On this connector an A-row label and its pin number differ by 67. For example, A52
            // is pin 119 and A18 is pin 85. Every A-row entry in this file follows that rule, so a
            // new entry for label An would use pin number n + 67.
            galletec342VhdciConnector.AssignPin(pinNum: 119, pinLabel: "A52", description: "AO_0 +", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 120, pinLabel: "A53", description: "AO_1 +", pinGroup: pinGroup, index: i++);
            // The four GND_AO entries sit on consecutive labels A18 to A21, which are pins 85 to
            // 88. They belong to the output group rather than General, and unlike the ground pins
            // in General they get no SetPinColors call.
            galletec342VhdciConnector.AssignPin(pinNum: 085, pinLabel: "A18", description: "GND_AO", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 086, pinLabel: "A19", description: "GND_AO", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 087, pinLabel: "A20", description: "GND_AO", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 088, pinLabel: "A21", description: "GND_AO", pinGroup: pinGroup, index: i++);
            // TRIG_AO_0 and TRIG_AO_1 are on B40 and B6, 34 labels apart. The GALLETEC344 places
            // TRIG_AO_2 and TRIG_AO_3 on B42 and B8, the same distance apart.
            galletec342VhdciConnector.AssignPin(pinNum: 028, pinLabel: "B40", description: "TRIG_AO_0", pinGroup: pinGroup, index: i++);
            // B-row labels run the other way: the pin number is 68 minus the label number. So B40
            // is pin 68 − 40 = 28 and B6 is pin 68 − 6 = 62. Every B-row entry in this file fits
            // that rule, which gives a quick check when adding or moving a pin.
            galletec342VhdciConnector.AssignPin(pinNum: 062, pinLabel: "B6", description: "TRIG_AO_1", pinGroup: pinGroup, index: i++);


            // ---------------------------------------------------------------------------------
            // General
            // ---------------------------------------------------------------------------------
            pinGroup = new CYNOTEC.Controls.PinGroup("General", "Vcc, Ground", GroupType.General, 26);
            // The General group is built without ActiveColor or InactiveColor. Each of its pins
            // instead gets its own colours from the SetPinColors call right after its AssignPin.
            // The size of 26 matches the 26 AssignPin calls that follow.
            galletec342VhdciConnector.PinGroups.Add(pinGroup);

            // The counter restarts because indices count within a group. Without this reset, the
            // General pins would continue from 8 and get indices 8 to 33, past the 26 slots
            // declared for the group.
            i = 0;
            // The 26 General pins are 4 GND_AI, 2 VCC_IN_EXT, 2 GND_IN_EXT, 12 VCC_OUT_EXT, 2
            // GND_OUT_EXT, 2 TRIG_AI_GND and 2 TRIG_AO_GND. So 14 entries get the supply colours
            // and 12 get the ground colours.
            galletec342VhdciConnector.AssignPin(pinNum: 016, pinLabel: "B52", description: "GND_AI", pinGroup: pinGroup, index: i++);
            // Each SetPinColors call names the same pin number as the AssignPin just before it.
            // Ground entries get DimGray with LightGray as the mouse-down colour; supply entries
            // get DarkRed with Coral.
            galletec342VhdciConnector.SetPinColors(pinNum:016, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec342VhdciConnector.AssignPin(pinNum: 050, pinLabel: "B18", description: "GND_AI", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:050, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec342VhdciConnector.AssignPin(pinNum: 118, pinLabel: "A51", description: "GND_AI", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:118, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec342VhdciConnector.AssignPin(pinNum: 084, pinLabel: "A17", description: "GND_AI", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:084, color: Color.DimGray, mouseDownColor: Color.LightGray);
            // Supply entries pass the remark "typ. 24V" through the optional remark argument,
            // while ground entries leave it out. VCC_IN_EXT appears twice, on B41 (pin 27) and B7
            // (pin 61), which are 34 labels apart like the trigger pairs.
            galletec342VhdciConnector.AssignPin(pinNum: 027, pinLabel: "B41", description: "VCC_IN_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:027, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 061, pinLabel: "B7", description: "VCC_IN_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:061, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 029, pinLabel: "B39", description: "GND_IN_EXT", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:029, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec342VhdciConnector.AssignPin(pinNum: 063, pinLabel: "B5", description: "GND_IN_EXT", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:063, color: Color.DimGray, mouseDownColor: Color.LightGray);
            // VCC_OUT_EXT has twelve entries in all. Four are on the B row (B37, B3, B2, B1), and
            // eight are on the A row further down.
            galletec342VhdciConnector.AssignPin(pinNum: 031, pinLabel: "B37", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:031, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 065, pinLabel: "B3", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:065, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 066, pinLabel: "B2", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:066, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 067, pinLabel: "B1", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:067, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 032, pinLabel: "B36", description: "GND_OUT_EXT", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:032, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec342VhdciConnector.AssignPin(pinNum: 033, pinLabel: "B35", description: "GND_OUT_EXT", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:033, color: Color.DimGray, mouseDownColor: Color.LightGray);
            // The trigger grounds come in pairs 34 labels apart, B46/B12 and B44/B10. That is the
            // same spacing as the TRIG_AO pins in the output group. By the B-row rule, they are
            // pins 22/56 and 24/58.
            galletec342VhdciConnector.AssignPin(pinNum: 022, pinLabel: "B46", description: "TRIG_AI_GND", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:022, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec342VhdciConnector.AssignPin(pinNum: 056, pinLabel: "B12", description: "TRIG_AI_GND", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:056, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec342VhdciConnector.AssignPin(pinNum: 024, pinLabel: "B44", description: "TRIG_AO_GND", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:024, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec342VhdciConnector.AssignPin(pinNum: 058, pinLabel: "B10", description: "TRIG_AO_GND", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:058, color: Color.DimGray, mouseDownColor: Color.LightGray);
            // The A-row supply pins step by two labels: A24 to A30 and then A57 to A63. By the
            // A-row rule these are pins 91, 93, 95, 97 and 124, 126, 128, 130.
            galletec342VhdciConnector.AssignPin(pinNum: 091, pinLabel: "A24", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:091, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 093, pinLabel: "A26", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:093, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 095, pinLabel: "A28", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:095, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 097, pinLabel: "A30", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:097, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 124, pinLabel: "A57", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:124, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 126, pinLabel: "A59", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:126, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 128, pinLabel: "A61", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:128, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec342VhdciConnector.AssignPin(pinNum: 130, pinLabel: "A63", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.SetPinColors(pinNum:130, color: Color.DarkRed, mouseDownColor: Color.Coral);

            // ---------------------------------------------------------------------------------
            // Unused
            // ---------------------------------------------------------------------------------
            pinGroup = new CYNOTEC.Controls.PinGroup("Unused", "Not connected", GroupType.Unused, 44)
            {
                ActiveColor = Color.SlateGray,
                InactiveColor = Color.Lavender,
            };
            // The Unused group declares 44 slots, and the list below fills every one of them. Its
            // colours are set on the group itself, SlateGray and Lavender, and none of its pins
            // gets a SetPinColors call.
            galletec342VhdciConnector.PinGroups.Add(pinGroup);

            // This group has 44 pins, indices 0 to 43. The list includes B42, B8, A54 and A55,
            // which the GALLETEC344 connector uses for TRIG_AO_2, TRIG_AO_3, AO_2 and AO_3. They are
            // not connected here because the output group above assigns only AO_0 and AO_1 and
            // their triggers.
            i = 0;
            // Every entry here has the description n.c. and no remark. These pins still go through
            // AssignPin, so they carry a label, a group and an index like the connected pins.
            galletec342VhdciConnector.AssignPin(pinNum: 064, pinLabel: "B4", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 060, pinLabel: "B8", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 054, pinLabel: "B14", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 051, pinLabel: "B17", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 030, pinLabel: "B38", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 026, pinLabel: "B42", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 020, pinLabel: "B48", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 017, pinLabel: "B51", description: "n.c.", pinGroup: pinGroup, index: i++);
            // A1 to A16 form a run of sixteen consecutive entries, pins 68 to 83. A17 is not in
            // this run because the General group uses it for GND_AI.
            galletec342VhdciConnector.AssignPin(pinNum: 068, pinLabel: "A1", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 069, pinLabel: "A2", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 070, pinLabel: "A3", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 071, pinLabel: "A4", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 072, pinLabel: "A5", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 073, pinLabel: "A6", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 074, pinLabel: "A7", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 075, pinLabel: "A8", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 076, pinLabel: "A9", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 077, pinLabel: "A10", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 078, pinLabel: "A11", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 079, pinLabel: "A12", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 080, pinLabel: "A13", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 081, pinLabel: "A14", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 082, pinLabel: "A15", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 083, pinLabel: "A16", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 089, pinLabel: "A22", description: "n.c.", pinGroup: pinGroup, index: i++);
            // A35 to A50 form a second run of sixteen, pins 102 to 117. A51, which follows it, is
            // assigned to GND_AI in the General group.
            galletec342VhdciConnector.AssignPin(pinNum: 102, pinLabel: "A35", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 103, pinLabel: "A36", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 104, pinLabel: "A37", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 105, pinLabel: "A38", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 106, pinLabel: "A39", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 107, pinLabel: "A40", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 108, pinLabel: "A41", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 109, pinLabel: "A42", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 110, pinLabel: "A43", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 111, pinLabel: "A44", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 112, pinLabel: "A45", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 113, pinLabel: "A46", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 114, pinLabel: "A47", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 115, pinLabel: "A48", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 116, pinLabel: "A49", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 117, pinLabel: "A50", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 121, pinLabel: "A54", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec342VhdciConnector.AssignPin(pinNum: 122, pinLabel: "A55", description: "n.c.", pinGroup: pinGroup, index: i++);
            // A56 (pin 123) is the last entry and takes index 43. After it, i has reached 44, the
            // size declared for the group.
            galletec342VhdciConnector.AssignPin(pinNum: 123, pinLabel: "A56", description: "n.c.", pinGroup: pinGroup, index: i++);
        }


        /// <summary>
        /// GALLETEC342 HDMI connector
        /// </summary>
        private void InitGalletecConnectorGalletec342Hdmi()
        {
            // The GALLETEC342 and GALLETEC344 both go through InitGalletecConnectorGalletec34xHdmi, so their HDMI
            // tables are identical apart from the board name.
            InitGalletecConnectorGalletec34xHdmi(galletec342HdmiConnector, _galletec342BoardName);
        }


        /// <summary>
        /// GALLETEC342	DSub 25 connector
        /// </summary>
        private void InitGalletecConnectorGalletec342DSub25St4()
        {
            // The D-Sub 25 table comes from the GALLETEC3xx helper, which the GALLETEC344 also calls. Only
            // the connector control and board name differ.
            InitGalletecConnectorGalletec3xxDSub25St4(galletec342DSub25ConnSt4, _galletec342BoardName);
        }
        #endregion // GALLETEC342 connectors




        #region GALLETEC344 connectors
        // ========================================================================================
        // GALLETEC344 connectors
        // ========================================================================================

        /// <summary>
        /// GALLETEC344 Phoenix MCV3.5/20-G-3.81-20P connector
        /// </summary>
        private void InitGalletecConnectorGalletec344Mcv3()
        {
            // Of the two boards, only the GALLETEC344 sets up an MCV3 connector in this file.
            InitGalletecConnectorGalletec3xxMcv3(galletec344Mcv3Connector, _galletec344BoardName);
        }
        
        
        
        /// <summary>
        /// GALLETEC344 VHDCI connector
        /// </summary>
        private void InitGalletecConnectorGalletec344Vhdci()
        {
            // Apart from this board name, the header values written here match the GALLETEC342
            // VHDCI setup line for line.
            galletec344VhdciConnector.BoardName = _galletec344BoardName;
            galletec344VhdciConnector.Designator = "St2";
            // Both boards use designator St2 and the same _galletec340VhdciConnectorRemarks, so editing
            // that text changes the VHDCI remarks of both boards.
            galletec344VhdciConnector.Remarks = _galletec340VhdciConnectorRemarks;

            // The first four helper calls come in the same order as in the GALLETEC342 setup.
            // Anything they add to the control therefore comes before what the AI2 and AI3 helpers
            // and the groups in this method add.
            InitGalletecConnectorGalletec34xVhdciDIPortA(galletec344VhdciConnector);
            InitGalletecConnectorGalletec34xVhdciDOPortB(galletec344VhdciConnector);
            InitGalletecConnectorGalletec3xxVhdciPortAI0(galletec344VhdciConnector);
            InitGalletecConnectorGalletec3xxVhdciPortAI1(galletec344VhdciConnector);
            // Only the GALLETEC344 calls the AI2 and AI3 port helpers. The DI, DO, AI0 and AI1 helper
            // calls match the GALLETEC342 setup.
            InitGalletecConnectorGalletec3xxVhdciPortAI2(galletec344VhdciConnector);
            InitGalletecConnectorGalletec3xxVhdciPortAI3(galletec344VhdciConnector);

            // ---------------------------------------------------------------------------------
            // Analog Output
            // Input & Output trigger
            // ---------------------------------------------------------------------------------
            PinGroup pinGroup = new CYNOTEC.Controls.PinGroup("Port AO_0...AO_3", "Analog Output", GroupType.Output, 12)
            {
                ActiveColor = Color.Sienna,
                InactiveColor = Color.BurlyWood,
            };
            // The output group here is sized 12. That is the GALLETEC342's eight entries plus
            // AO_2, AO_3 and their two trigger pins.
            galletec344VhdciConnector.PinGroups.Add(pinGroup);
            int i = 0;
            // Indices follow the listing order. The AO channels take 0 to 3, the four GND_AO pins
            // take 4 to 7 and the triggers take 8 to 11. On the GALLETEC342, the same GND_AO pins
            // sit at indices 2 to 5, because it lists only two AO channels before them.
            galletec344VhdciConnector.AssignPin(pinNum: 119, pinLabel: "A52", description: "AO_0 +", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 120, pinLabel: "A53", description: "AO_1 +", pinGroup: pinGroup, index: i++);
            // A54 and A55 (pins 121 and 122) are "n.c." on the GALLETEC342, as are B42 and B8 (pins 26
            // and 60) used below. When moving any of them, update both boards' tables.
            galletec344VhdciConnector.AssignPin(pinNum: 121, pinLabel: "A54", description: "AO_2 +", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 122, pinLabel: "A55", description: "AO_3 +", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 085, pinLabel: "A18", description: "GND_AO", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 086, pinLabel: "A19", description: "GND_AO", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 087, pinLabel: "A20", description: "GND_AO", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 088, pinLabel: "A21", description: "GND_AO", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 028, pinLabel: "B40", description: "TRIG_AO_0", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 062, pinLabel: "B6", description: "TRIG_AO_1", pinGroup: pinGroup, index: i++);
            // TRIG_AO_2 and TRIG_AO_3 take the last two indices, 10 and 11, which fill the group's
            // twelve slots. By the B-row rule, B42 is pin 68 − 42 = 26 and B8 is pin 68 − 8 = 60.
            galletec344VhdciConnector.AssignPin(pinNum: 026, pinLabel: "B42", description: "TRIG_AO_2", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 060, pinLabel: "B8", description: "TRIG_AO_3", pinGroup: pinGroup, index: i++);


            // ---------------------------------------------------------------------------------
            // General
            // ---------------------------------------------------------------------------------
            pinGroup = new CYNOTEC.Controls.PinGroup("General", "Vcc, Ground", GroupType.General, 26);
            // This General list matches the GALLETEC342 one pin for pin, with the same 26 entries and
            // colours. A change to the supply or ground pins of one board belongs in the other as
            // well when both share that wiring.
            galletec344VhdciConnector.PinGroups.Add(pinGroup);

            // i reached 12 in the output group and is reset here, so the General pins take indices
            // 0 to 25.
            i = 0;
            // A supply pin added to this group needs both the remark "typ. 24V" and the
            // DarkRed/Coral colour pair to match its neighbours. A ground pin needs the
            // DimGray/LightGray pair and no remark.
            galletec344VhdciConnector.AssignPin(pinNum: 016, pinLabel: "B52", description: "GND_AI", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:016, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec344VhdciConnector.AssignPin(pinNum: 050, pinLabel: "B18", description: "GND_AI", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:050, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec344VhdciConnector.AssignPin(pinNum: 118, pinLabel: "A51", description: "GND_AI", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:118, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec344VhdciConnector.AssignPin(pinNum: 084, pinLabel: "A17", description: "GND_AI", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:084, color: Color.DimGray, mouseDownColor: Color.LightGray);
            // The VCC_IN_EXT pair B41/B7 and the GND_IN_EXT pair B39/B5 keep the same pin numbers
            // as on the GALLETEC342: 27, 61, 29 and 63.
            galletec344VhdciConnector.AssignPin(pinNum: 027, pinLabel: "B41", description: "VCC_IN_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:027, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 061, pinLabel: "B7", description: "VCC_IN_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:061, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 029, pinLabel: "B39", description: "GND_IN_EXT", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:029, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec344VhdciConnector.AssignPin(pinNum: 063, pinLabel: "B5", description: "GND_IN_EXT", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:063, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec344VhdciConnector.AssignPin(pinNum: 031, pinLabel: "B37", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:031, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 065, pinLabel: "B3", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:065, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 066, pinLabel: "B2", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:066, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 067, pinLabel: "B1", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:067, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 032, pinLabel: "B36", description: "GND_OUT_EXT", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:032, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec344VhdciConnector.AssignPin(pinNum: 033, pinLabel: "B35", description: "GND_OUT_EXT", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:033, color: Color.DimGray, mouseDownColor: Color.LightGray);
            // The trigger ground pairs here use the same labels and pin numbers as on the
            // GALLETEC342. So a change of trigger wiring on one board's output group may call for
            // a matching change on the other.
            galletec344VhdciConnector.AssignPin(pinNum: 022, pinLabel: "B46", description: "TRIG_AI_GND", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:022, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec344VhdciConnector.AssignPin(pinNum: 056, pinLabel: "B12", description: "TRIG_AI_GND", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:056, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec344VhdciConnector.AssignPin(pinNum: 024, pinLabel: "B44", description: "TRIG_AO_GND", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:024, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec344VhdciConnector.AssignPin(pinNum: 058, pinLabel: "B10", description: "TRIG_AO_GND", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:058, color: Color.DimGray, mouseDownColor: Color.LightGray);
            galletec344VhdciConnector.AssignPin(pinNum: 091, pinLabel: "A24", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:091, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 093, pinLabel: "A26", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:093, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 095, pinLabel: "A28", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:095, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 097, pinLabel: "A30", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:097, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 124, pinLabel: "A57", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:124, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 126, pinLabel: "A59", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:126, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 128, pinLabel: "A61", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:128, color: Color.DarkRed, mouseDownColor: Color.Coral);
            galletec344VhdciConnector.AssignPin(pinNum: 130, pinLabel: "A63", description: "VCC_OUT_EXT", remark: "typ. 24V", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.SetPinColors(pinNum:130, color: Color.DarkRed, mouseDownColor: Color.Coral);

            // ---------------------------------------------------------------------------------
            // Unused
            // ---------------------------------------------------------------------------------
            pinGroup = new CYNOTEC.Controls.PinGroup("Unused", "Not connected", GroupType.Unused, 6)
            {
                ActiveColor = Color.SlateGray,
                InactiveColor = Color.Lavender,
            };
            // The group is declared with 6 slots, matching the six AssignPin calls below, instead
            // of the 44 used on the GALLETEC342.
            galletec344VhdciConnector.PinGroups.Add(pinGroup);

            // Only six pins stay not connected on this board. B42, B8, A54 and A55 are now in the
            // output group. The A1 to A16, A35 to A50, B14 and B48 pins that the GALLETEC342 lists as
            // unused are not assigned in this method.
            i = 0;
            // The six entries keep their relative order from the GALLETEC342 list. Their indices
            // therefore run 0 to 5 as B4, B17, B38, B51, A22, A56.
            galletec344VhdciConnector.AssignPin(pinNum: 064, pinLabel: "B4", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 051, pinLabel: "B17", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 030, pinLabel: "B38", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 017, pinLabel: "B51", description: "n.c.", pinGroup: pinGroup, index: i++);
            galletec344VhdciConnector.AssignPin(pinNum: 089, pinLabel: "A22", description: "n.c.", pinGroup: pinGroup, index: i++);
            // A56 (pin 123) stays n.c. on both boards, although its neighbours A54 and A55 carry
            // AO_2 and AO_3 here.
            galletec344VhdciConnector.AssignPin(pinNum: 123, pinLabel: "A56", description: "n.c.", pinGroup: pinGroup, index: i++);

        }


        /// <summary>
        /// GALLETEC344	HDMI connector
        /// </summary>
        private void InitGalletecConnectorGalletec344Hdmi()
        {
            // This uses the same HDMI helper as the GALLETEC342; a pin change there applies to both
            // boards.
            InitGalletecConnectorGalletec34xHdmi(galletec344HdmiConnector, _galletec344BoardName);
        }




        /// <summary>
        /// Description of the HDMI connector of the GALLETEC34x boards.
        /// </summary>
        private void InitGalletecConnectorGalletec34xHdmi(CYNOTEC.Controls.GalletecHdmiConnector.GalletecHdmiConnector hdmiConnector, string boardName)
        {
            // Only the two parameters vary between callers. The designator, the remarks and every
            // group below are written with constants, so a change here reaches both boards.
            hdmiConnector.BoardName = boardName;
            hdmiConnector.Designator = "St3";
            // A new string array is built on each call, so the two HDMI controls do not receive
            // one shared array. The VHDCI controls, by contrast, are both handed
            // _galletec340VhdciConnectorRemarks.
            hdmiConnector.Remarks = new string[]
            {
                "HDMI connector St3, type HEC",
                "The following functions are available.",
                "- Counter (prefix: CNT…)",
                "- I2C-bus port (prefix: I2C…)",
                "- Frequency measurement input (prefix: FRQ…)",
                "- PWM output (prefix: PWM…)",
                "- Incremental encoder (prefix: INC…) - Reserved, not yet available",
                "Note: The Shield is connected to GND-PC"
            };

            // ---------------------------------------------------------------------------------
            // Counter
            // ---------------------------------------------------------------------------------
            PinGroup pinGroup = new PinGroup("Port ", "Counter", GroupType.InOut, 4)
            {
                ActiveColor = Color.ForestGreen,
                InactiveColor = Color.SpringGreen,
            };
            // Here i is reset before the group is added, the reverse of the other groups. The two
            // statements do not depend on each other, so the order makes no difference.
            int i = 0;
            hdmiConnector.PinGroups.Add(pinGroup);
            // On the HDMI connector the label equals 19 minus the pin number. For example, pin 2
            // is label 17 and pin 15 is label 4. Every HDMI entry in this method follows that
            // rule, and the pin numbers 0 to 18 each appear once across all groups.
            hdmiConnector.AssignPin(pinNum: 2, pinLabel: "17", description: "CNT_TRIG", pinGroup: pinGroup, index: i++);
            hdmiConnector.AssignPin(pinNum: 5, pinLabel: "14", description: "CNT_EN", pinGroup: pinGroup, index: i++);
            hdmiConnector.AssignPin(pinNum: 13, pinLabel: "6", description: "CNT_EXT_CLK", pinGroup: pinGroup, index: i++);
            hdmiConnector.AssignPin(pinNum: 15, pinLabel: "4", description: "CNT_OUT", pinGroup: pinGroup, index: i++);

            // ---------------------------------------------------------------------------------
            // I2C bus
            // ---------------------------------------------------------------------------------
            pinGroup = new PinGroup("Port ", "I2C", GroupType.InOut, 2)
            {
                ActiveColor = Color.DarkViolet,
                InactiveColor = Color.Violet,
            };
            // The I2C group holds two entries, SDA on pin 3 (label 16) and SCL on pin 4 (label
            // 15). This matches its declared size of 2.
            hdmiConnector.PinGroups.Add(pinGroup);
            i = 0;
            hdmiConnector.AssignPin(pinNum: 3, pinLabel: "16", description: "I2C_SDA", pinGroup: pinGroup, index: i++);
            hdmiConnector.AssignPin(pinNum: 4, pinLabel: "15", description: "I2C_SCL", pinGroup: pinGroup, index: i++);

            // ---------------------------------------------------------------------------------
            // Frequency measurement
            // ---------------------------------------------------------------------------------
            pinGroup = new PinGroup("Port ", "Frequency measurement", GroupType.InOut, 1)
            {
                ActiveColor = Color.DarkBlue,
                InactiveColor = Color.LightBlue,
            };
            i = 0;
            hdmiConnector.PinGroups.Add(pinGroup);
            // The size argument for this group is 1, and FRQ_IN on pin 10 (label 9) is its only
            // entry, at index 0.
            hdmiConnector.AssignPin(pinNum: 10, pinLabel: "9", description: "FRQ_IN", pinGroup: pinGroup, index: i++);

            // ---------------------------------------------------------------------------------
            // PWM generation
            // ---------------------------------------------------------------------------------
            pinGroup = new PinGroup("Port ", "PWM", GroupType.InOut, 2)
            {
                ActiveColor = Color.Peru,
                InactiveColor = Color.Wheat,
            };
            i = 0;
            hdmiConnector.PinGroups.Add(pinGroup);
            // PWM_EN is on pin 6 and PWM_OUT on pin 18. By the 19-minus rule these are labels 13
            // and 1.
            hdmiConnector.AssignPin(pinNum: 6, pinLabel: "13", description: "PWM_EN", pinGroup: pinGroup, index: i++);
            hdmiConnector.AssignPin(pinNum: 18, pinLabel: "1", description: "PWM_OUT", pinGroup: pinGroup, index: i++);

            // ---------------------------------------------------------------------------------
            // Incremental encoder (reserved)
            // ---------------------------------------------------------------------------------
            pinGroup = new PinGroup("Port ", "Incremental encoder (Reserved)", GroupType.InOut, 3)
            {
                ActiveColor = Color.DarkCyan,
                InactiveColor = Color.DarkTurquoise,
            };
            hdmiConnector.PinGroups.Add(pinGroup);
            i = 0;
            // All three encoder entries carry the remark "Reserved", in line with the Remarks text
            // above. The group still gets its own DarkCyan/DarkTurquoise colour pair like the
            // active groups.
            hdmiConnector.AssignPin(pinNum: 0, pinLabel: "19", description: "INC_EXT_RST", remark: "Reserved", pinGroup: pinGroup, index: i++);
            hdmiConnector.AssignPin(pinNum: 7, pinLabel: "12", description: "INC_B", remark: "Reserved", pinGroup: pinGroup, index: i++);
            hdmiConnector.AssignPin(pinNum: 9, pinLabel: "10", description: "INC_A", remark: "Reserved", pinGroup: pinGroup, index: i++);

            // ---------------------------------------------------------------------------------
            // General
            // ---------------------------------------------------------------------------------
            pinGroup = new PinGroup("General", "Vcc, Ground", GroupType.General, 5);
            // As on the VHDCI controls, this General group has no group colours. Its five pins get
            // theirs from SetPinColors, with DimGray/LightGray for grounds and DarkRed/Coral for
            // the supply.
            hdmiConnector.PinGroups.Add(pinGroup);

            i = 0;
            // The four GND_PC entries use pins 17, 14, 11 and 8, stepping down by three. Their
            // labels 2, 5, 8 and 11 step up by three.
            hdmiConnector.AssignPin(pinNum: 17, pinLabel: "2", description: "GND_PC", pinGroup: pinGroup, index: i++);
            hdmiConnector.SetPinColors(pinNum: 17, color: Color.DimGray, mouseDownColor: Color.LightGray);
            hdmiConnector.AssignPin(pinNum: 14, pinLabel: "5", description: "GND_PC", pinGroup: pinGroup, index: i++);
            hdmiConnector.SetPinColors(pinNum: 14, color: Color.DimGray, mouseDownColor: Color.LightGray);
            hdmiConnector.AssignPin(pinNum: 11, pinLabel: "8", description: "GND_PC", pinGroup: pinGroup, index: i++);
            hdmiConnector.SetPinColors(pinNum: 11, color: Color.DimGray, mouseDownColor: Color.LightGray);
            hdmiConnector.AssignPin(pinNum: 8, pinLabel: "11", description: "GND_PC", pinGroup: pinGroup, index: i++);
            hdmiConnector.SetPinColors(pinNum: 8, color: Color.DimGray, mouseDownColor: Color.LightGray);
            // VCC_OUT carries the remark "3.3V or 5V" rather than the "typ. 24V" used on the VHDCI
            // supply pins.
            hdmiConnector.AssignPin(pinNum: 1, pinLabel: "18", description: "VCC_OUT", remark: "3.3V or 5V", pinGroup: pinGroup, index: i++);
            hdmiConnector.SetPinColors(pinNum: 1, color: Color.DarkRed, mouseDownColor: Color.Coral);

            // ---------------------------------------------------------------------------------
            // Unused
            // ---------------------------------------------------------------------------------
            pinGroup = new PinGroup("Unused", "Not connected", GroupType.Unused, 2)
            {
                ActiveColor = Color.SlateGray,
                InactiveColor = Color.Lavender,
            };
            // Pins 16 and 12, labels 3 and 7, complete the set. The HDMI group sizes 4 + 2 + 1 + 2
            // + 3 + 5 + 2 add up to 19, one slot for each pin number from 0 to 18.
            hdmiConnector.PinGroups.Add(pinGroup);

            i = 0;
            hdmiConnector.AssignPin(pinNum: 16, pinLabel: "3", description: "n.c.", pinGroup: pinGroup, index: i++);
            hdmiConnector.AssignPin(pinNum: 12, pinLabel: "7", description: "n.c.", pinGroup: pinGroup, index: i++);
        }


        /// <summary>
        /// GALLETEC344	DSub 25 connector
        /// </summary>
        private void InitGalletecConnectorGalletec344DSub25St4()
        {
            // This uses the same D-Sub 25 helper as the GALLETEC342.
            InitGalletecConnectorGalletec3xxDSub25St4(galletec344DSub25ConnSt4, _galletec344BoardName);
        }
        #endregion // GALLETEC344 connectors
        #endregion // Pin assignment and label initialization

    }
}
