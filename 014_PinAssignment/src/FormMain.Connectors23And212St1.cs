/*
 * Fills three connector controls of the form with their full pin maps: a 78-pin connector St1 and
 * a 25-pin connector St2 that share one board name field, and a second 78-pin connector St1 that
 * uses another. Each method sets the connector's board name (and, where present, its designator
 * and remarks), then builds one PinGroup per port or function, adds it to the connector's
 * PinGroups and assigns that group's pins with AssignPin, restarting a local bit counter for each
 * group. A pin that gets its own colors has a SetPinColors call right after its AssignPin. In
 * every method each connector index from zero to the pin count minus one is assigned exactly once.
 */
using CYNOTEC.Controls;

namespace PinAssignment
{
    public partial class FormMain
    {
        /// <summary>
        /// Maps all 78 indices of this connector: ports A, B and C with 8 pins each, port D with
        /// 24, ports E and F with 8 each, and 14 supply and ground pins, which gives
        /// 8+8+8+24+8+8+14 = 78. The first AssignPin argument is a zero-based index and the second
        /// is the printed pin label; here the two always add up to 78, so index 57 carries label
        /// "21" and index 0 carries label "78". Keep that relation when editing a line, or the
        /// label and the index drift apart.
        /// </summary>
        private void InitGalletecConnectorGalletec23St1()
        {
            // The board name comes from a form field that the St2 method also uses, so both
            // connectors show the same board.
            galletec23DSub78ConnSt1.BoardName = _galletec23BoardName;
            // The last constructor argument is the number of pins this group receives below. Here
            // it is 8, matching the eight AssignPin calls for DI_A0 to DI_A7. The active and
            // inactive colors are set per group, and each port uses a dark and light pair of its
            // own.
            var groupDigitalInputA = new PinGroup("Port A", "Digital Input (max. 32V)", GroupType.Input, 8)
            {
                ActiveColor = System.Drawing.Color.DarkBlue,
                InactiveColor = System.Drawing.Color.PaleTurquoise,
            };
            // The group is added to the connector before any pin refers to it, and the Add calls
            // set the order of the PinGroups list.
            galletec23DSub78ConnSt1.PinGroups.Add(groupDigitalInputA);
            // bitIdx is post-incremented in each call, so the first pin of a group gets bit 0 and
            // the eighth gets bit 7. The order of the AssignPin lines therefore decides the bit
            // positions, and swapping two lines swaps their bits.
            var bitIdx = 0;
            // Indices of port A run downward from 57 to 50 while labels run upward from "21" to
            // "28", following the 78-minus-index rule.
            galletec23DSub78ConnSt1.AssignPin(57, "21", "DI_A0"      , groupDigitalInputA, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(56, "22", "DI_A1"      , groupDigitalInputA, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(55, "23", "DI_A2"      , groupDigitalInputA, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(54, "24", "DI_A3"      , groupDigitalInputA, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(53, "25", "DI_A4"      , groupDigitalInputA, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(52, "26", "DI_A5"      , groupDigitalInputA, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(51, "27", "DI_A6"      , groupDigitalInputA, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(50, "28", "DI_A7"      , groupDigitalInputA, bitIdx++);
            // Port B repeats the port A layout on indices 38 down to 31, labels "40" to "47", with
            // its own color pair.
            var groupDigitalInputB = new PinGroup("Port B", "Digital Input (max. 32V)", GroupType.Input, 8)
            {
                ActiveColor = System.Drawing.Color.MidnightBlue,
                InactiveColor = System.Drawing.Color.LightSkyBlue,
            };
            galletec23DSub78ConnSt1.PinGroups.Add(groupDigitalInputB);
            // The counter is reset for each new group, so bits count from 0 inside every group and
            // not across the whole connector.
            bitIdx = 0;
            galletec23DSub78ConnSt1.AssignPin(38, "40", "DI_B0"      , groupDigitalInputB, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(37, "41", "DI_B1"      , groupDigitalInputB, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(36, "42", "DI_B2"      , groupDigitalInputB, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(35, "43", "DI_B3"      , groupDigitalInputB, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(34, "44", "DI_B4"      , groupDigitalInputB, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(33, "45", "DI_B5"      , groupDigitalInputB, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(32, "46", "DI_B6"      , groupDigitalInputB, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(31, "47", "DI_B7"      , groupDigitalInputB, bitIdx++);
            // Port C uses GroupType.InOut, while ports A and B use GroupType.Input, even though
            // all three share the same description text and DI_ pin names.
            var groupDigitalInputC = new PinGroup("Port C", "Digital Input (max. 32V)", GroupType.InOut, 8)
            {
                ActiveColor = System.Drawing.Color.Indigo,
                InactiveColor = System.Drawing.Color.LightCyan,
            };
            galletec23DSub78ConnSt1.PinGroups.Add(groupDigitalInputC);
            bitIdx = 0;
            // Indices 18 down to 11 map to labels "60" to "67", and bits 0 to 7 follow the same
            // order.
            galletec23DSub78ConnSt1.AssignPin(18, "60", "DI_C0"      , groupDigitalInputC, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(17, "61", "DI_C1"      , groupDigitalInputC, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(16, "62", "DI_C2"      , groupDigitalInputC, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(15, "63", "DI_C3"      , groupDigitalInputC, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(14, "64", "DI_C4"      , groupDigitalInputC, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(13, "65", "DI_C5"      , groupDigitalInputC, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(12, "66", "DI_C6"      , groupDigitalInputC, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(11, "67", "DI_C7"      , groupDigitalInputC, bitIdx++);
            // This group holds 24 pins, three per numbered set (NO_n, CO_n, NC_n) for sets 0 to 7,
            // so 8 × 3 = 24 matches the size argument.
            var groupDigitalOutputs = new PinGroup("Port D", "Digital Output (Relays)", GroupType.InOut, 24)
            {
                ActiveColor = System.Drawing.Color.DarkGreen,
                InactiveColor = System.Drawing.Color.PaleGreen,
            };
            galletec23DSub78ConnSt1.PinGroups.Add(groupDigitalOutputs);
            // Within port D each set takes three consecutive bits: set n uses bits 3n, 3n+1 and
            // 3n+2 for NO, CO and NC. For example, NO_1 gets bit 3 and NC_7 gets bit 23.
            bitIdx = 0;
            // The indices of one set are not adjacent on the connector. NO_1, CO_1 and NC_1 sit on
            // indices 43, 62 and 42, so the pins are listed by set order and not by position.
            galletec23DSub78ConnSt1.AssignPin(61, "17", "NO_0"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(60, "18", "CO_0"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(59, "19", "NC_0"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(43, "35", "NO_1"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(62, "16", "CO_1"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(42, "36", "NC_1"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(64, "14", "NO_2"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(63, "15", "CO_2"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(44, "34", "NC_2"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(46, "32", "NO_3"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(65, "13", "CO_3"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(45, "33", "NC_3"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(48, "30", "NO_4"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(47, "31", "CO_4"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(66, "12", "NC_4"       , groupDigitalOutputs, bitIdx++);
            // Single-digit labels such as "7" follow the same rule, because 71 + 7 = 78.
            galletec23DSub78ConnSt1.AssignPin(71, "7", "NO_5"        , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(70, "8", "CO_5"        , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(49, "29", "NC_5"       , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(74, "4", "NO_6"        , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(73, "5", "CO_6"        , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(72, "6", "NC_6"        , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(77, "1", "NO_7"        , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(76, "2", "CO_7"        , groupDigitalOutputs, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(75, "3", "NC_7"        , groupDigitalOutputs, bitIdx++);
            // Port E, like port F, is GroupType.Output, and each has eight DO_ pins on consecutive
            // indices that run downward.
            var groupDigitalOutputE = new PinGroup("Port E", "Digital Output (max. 32V)", GroupType.Output, 8)
            {
                ActiveColor = System.Drawing.Color.ForestGreen,
                InactiveColor = System.Drawing.Color.SpringGreen,
            };
            galletec23DSub78ConnSt1.PinGroups.Add(groupDigitalOutputE);
            bitIdx = 0;
            // Indices 30 down to 23 map to labels "48" to "55".
            galletec23DSub78ConnSt1.AssignPin(30, "48", "DO_E0"      , groupDigitalOutputE, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(29, "49", "DO_E1"      , groupDigitalOutputE, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(28, "50", "DO_E2"      , groupDigitalOutputE, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(27, "51", "DO_E3"      , groupDigitalOutputE, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(26, "52", "DO_E4"      , groupDigitalOutputE, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(25, "53", "DO_E5"      , groupDigitalOutputE, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(24, "54", "DO_E6"      , groupDigitalOutputE, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(23, "55", "DO_E7"      , groupDigitalOutputE, bitIdx++);
            // Port F takes the lowest signal indices, 10 down to 3, which leaves indices 0 to 2 to
            // the general group.
            var groupDigitalOutputF = new PinGroup("Port F", "Digital Output (max. 32V)", GroupType.Output, 8)
            {
                ActiveColor = System.Drawing.Color.SeaGreen,
                InactiveColor = System.Drawing.Color.LawnGreen,
            };
            galletec23DSub78ConnSt1.PinGroups.Add(groupDigitalOutputF);
            bitIdx = 0;
            // Indices 10 down to 3 map to labels "68" to "75", and bits 0 to 7 follow that order.
            galletec23DSub78ConnSt1.AssignPin(10, "68", "DO_F0"      , groupDigitalOutputF, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(9, "69", "DO_F1"       , groupDigitalOutputF, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(8, "70", "DO_F2"       , groupDigitalOutputF, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(7, "71", "DO_F3"       , groupDigitalOutputF, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(6, "72", "DO_F4"       , groupDigitalOutputF, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(5, "73", "DO_F5"       , groupDigitalOutputF, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(4, "74", "DO_F6"       , groupDigitalOutputF, bitIdx++);
            galletec23DSub78ConnSt1.AssignPin(3, "75", "DO_F7"       , groupDigitalOutputF, bitIdx++);
            // The general group sets no group colors in its initializer. Instead, each of its pins
            // gets colors from its own SetPinColors call. Its size of 14 is ten VEXT_DO pins,
            // three GND_EXT pins and one VEXT_DI pin.
            var groupGeneral = new PinGroup("General", "VBB Ext, VBB In, Ground", GroupType.General, 14)
            {
            };
            galletec23DSub78ConnSt1.PinGroups.Add(groupGeneral);
            bitIdx = 0;
            // This AssignPin overload takes an extra text argument ("typ. 24V") between the pin
            // name and the group. Pins without such text use the shorter overload.
            galletec23DSub78ConnSt1.AssignPin(58, "20", "VEXT_DO"   , "typ. 24V", groupGeneral, bitIdx++);
            // The first argument repeats the index just passed to AssignPin. If the pin's index
            // changes, both calls must change together, or the colors land on another pin.
            galletec23DSub78ConnSt1.SetPinColors(58, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            galletec23DSub78ConnSt1.AssignPin(39, "39", "VEXT_DO"   , "typ. 24V", groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(39, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            galletec23DSub78ConnSt1.AssignPin(40, "38", "VEXT_DO"   , "typ. 24V", groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(40, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            galletec23DSub78ConnSt1.AssignPin(41, "37", "VEXT_DO"   , "typ. 24V", groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(41, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            // Several pins share the name VEXT_DO, and each keeps its own index, label and bit in
            // the group, so bits 0 to 9 here all carry that name.
            galletec23DSub78ConnSt1.AssignPin( 0, "78", "VEXT_DO"   , "typ. 24V", groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(0, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            galletec23DSub78ConnSt1.AssignPin(20, "58", "VEXT_DO"   , "typ. 24V", groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(20, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            galletec23DSub78ConnSt1.AssignPin( 1, "77", "VEXT_DO"   , "typ. 24V", groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(1, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            galletec23DSub78ConnSt1.AssignPin(21, "57", "VEXT_DO"   , "typ. 24V", groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(21, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            galletec23DSub78ConnSt1.AssignPin( 2, "76", "VEXT_DO"   , "typ. 24V", groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(2, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            galletec23DSub78ConnSt1.AssignPin(22, "56", "VEXT_DO"   , "typ. 24V", groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(22, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            // The three GND_EXT pins use a gray color pair, which sets them apart from the red
            // pair used for the VEXT_DO pins.
            galletec23DSub78ConnSt1.AssignPin(67, "11", "GND_EXT"   , groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(67, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);
            galletec23DSub78ConnSt1.AssignPin(69, "9", "GND_EXT"    , groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(69, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);
            galletec23DSub78ConnSt1.AssignPin(19, "59", "GND_EXT"   , groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(19, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);
            // VEXT_DI is the last pin of the group and gets bit 13, and its brown and orange-red
            // pair differs from both the supply and the ground colors.
            galletec23DSub78ConnSt1.AssignPin(68, "10", "VEXT_DI"   , "typ. 24V", groupGeneral, bitIdx++);
            galletec23DSub78ConnSt1.SetPinColors(68, System.Drawing.Color.Brown, System.Drawing.Color.OrangeRed);
        }
        /// <summary>
        /// Maps the 25-pin connector St2: one 8-pin port, four supply and ground pins and 13 pins
        /// in an unused group, so 8 + 4 + 13 = 25. Here the index and the label always add up to
        /// 25, so index 15 carries label "10" and index 0 carries label "25".
        /// </summary>
        private void InitGalletecConnectorGalletec23St2()
        {
            galletec23DSub25ConnSt2.BoardName = _galletec23BoardName;
            // The designator must be set before the next line, because the remarks text is
            // formatted from it. In the 78-pin St1 method, neither the designator nor the remarks
            // are set.
            galletec23DSub25ConnSt2.Designator = "St2";
            // string.Format places the designator ("St2") into the shared format string, and the
            // result becomes the only entry of the remarks array.
            galletec23DSub25ConnSt2.Remarks = new[] { string.Format(_dSub25RemarksFormat, galletec23DSub25ConnSt2.Designator) };

            // Port G reuses port A's color pair from the 78-pin method. The colors are kept
            // separately in each connector's own group objects.
            var groupDigitalInOutG = new PinGroup("Port G", "Digital Input/Output (TTL)", GroupType.InOut, 8)
            {
                ActiveColor = System.Drawing.Color.DarkBlue,
                InactiveColor = System.Drawing.Color.PaleTurquoise,
            };
            galletec23DSub25ConnSt2.PinGroups.Add(groupDigitalInOutG);
            var bitIdx = 0;
            // The indices alternate between two runs, 15 to 18 and 2 to 5, so that the bit order
            // G0 to G7 follows the pin names and not the connector position. For example, DIO_G1
            // is index 2 with label "23".
            galletec23DSub25ConnSt2.AssignPin(15,"10", "DIO_G0"      , groupDigitalInOutG, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin( 2,"23", "DIO_G1"      , groupDigitalInOutG, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin(16, "9", "DIO_G2"      , groupDigitalInOutG, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin( 3,"22", "DIO_G3"      , groupDigitalInOutG, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin(17, "8", "DIO_G4"      , groupDigitalInOutG, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin( 4,"21", "DIO_G5"      , groupDigitalInOutG, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin(18, "7", "DIO_G6"      , groupDigitalInOutG, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin( 5,"20", "DIO_G7"      , groupDigitalInOutG, bitIdx++);

            // The general group has four pins, and each gets colors from its own SetPinColors call
            // instead of from group colors.
            var groupGeneral = new PinGroup("General", "Vcc, Ground", GroupType.General, 4)
            {
            };
            galletec23DSub25ConnSt2.PinGroups.Add(groupGeneral);
            bitIdx = 0;
            // VCC_OUT uses the overload with extra text ("5V"), and its colors are set next by its
            // index, 24.
            galletec23DSub25ConnSt2.AssignPin( 24, "1", "VCC_OUT"      , "5V", groupGeneral, bitIdx++);
            galletec23DSub25ConnSt2.SetPinColors(24, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            galletec23DSub25ConnSt2.AssignPin( 11,"14", "VCC_OUT"      , "5V", groupGeneral, bitIdx++);
            galletec23DSub25ConnSt2.SetPinColors(11, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            // GND_PC pins take the same gray pair that the ground pins use in the other methods.
            galletec23DSub25ConnSt2.AssignPin( 23, "2", "GND_PC"       , groupGeneral, bitIdx++);
            galletec23DSub25ConnSt2.SetPinColors(23, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);
            galletec23DSub25ConnSt2.AssignPin( 10,"15", "GND_PC"       , groupGeneral, bitIdx++);
            galletec23DSub25ConnSt2.SetPinColors(10, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);

            // The remaining 13 indices of the connector go into this group, so every one of the 25
            // indices belongs to exactly one group.
            var groupUnused = new PinGroup("Unused", "Not connected", GroupType.Unused, 13)
            {
                ActiveColor = System.Drawing.Color.SlateGray,
                InactiveColor = System.Drawing.Color.Lavender,
            };
            galletec23DSub25ConnSt2.PinGroups.Add(groupUnused);
            bitIdx = 0;
            // Each of these pins has the same name "n.c.", and only the index, the label and the
            // bit tell them apart. The bits run from 0 to 12 in the order of the lines.
            galletec23DSub25ConnSt2.AssignPin( 14, "11", "n.c."          , groupUnused, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin( 13, "12", "n.c."          , groupUnused, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin( 12, "13", "n.c."          , groupUnused, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin(  1, "24", "n.c."          , groupUnused, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin(  0, "25", "n.c."          , groupUnused, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin( 19,  "6", "n.c."          , groupUnused, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin(  6, "19", "n.c."          , groupUnused, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin( 20,  "5", "n.c."          , groupUnused, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin(  7, "18", "n.c."          , groupUnused, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin( 21,  "4", "n.c."          , groupUnused, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin(  8, "17", "n.c."          , groupUnused, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin( 22,  "3", "n.c."          , groupUnused, bitIdx++);
            galletec23DSub25ConnSt2.AssignPin(  9, "16", "n.c."          , groupUnused, bitIdx++);
        }

        /// <summary>
        /// Maps the second 78-pin connector: 33 analog pins, two 8-pin ports, three 3-pin counter
        /// groups, one interrupt pin, 10 supply and ground pins and 9 unused pins, so
        /// 33+8+8+9+1+10+9 = 78. Index plus label is again always 78.
        /// </summary>
        private void InitGalletecConnectorGalletec212St1()
        {
            // This connector takes its board name from a different form field than the two
            // connectors above.
            galletec212DSub78ConnSt1.BoardName = _galletec210BoardName;
            // Two remarks cite pins by their printed labels: TRIG_AI as 67 and CLK_0 as 63. These
            // match the labels assigned below, so a label change here also needs a change to the
            // remark text.
            galletec212DSub78ConnSt1.Remarks = new[]
            {
                "GALLETEC-212, GALLETEC-212_V2 Analog input range: -20.0...19.99939V",
                "GALLETEC-215, GALLETEC-215_V2 Analog input range: -50.0...49.998474V",
                "TRIG_AI (Pin 67) can only be used with the GALLETEC-212_V2 and GALLETEC-215_V2",
                "On certain models pin CLK_0 (63) may not be connected.",
                "In this case the counter clock source is connected to an internal onboard oscillator.",
            };

            // The size 33 is 16 channels with a minus pin and a plus pin each, plus the single
            // TRIG_AI pin.
            var groupAnalog = new PinGroup("Port AI", "Differential 20V/50V", GroupType.Input, 33)
            {
                ActiveColor = System.Drawing.Color.Purple,
                InactiveColor = System.Drawing.Color.Thistle,
            };
            galletec212DSub78ConnSt1.PinGroups.Add(groupAnalog);
            var bitIdx = 0;
            // Channel n takes two bits, 2n for the minus pin and 2n+1 for the plus pin. For
            // example, AI_0 - is bit 0, AI_0 + is bit 1, and AI_15 + is bit 31.
            galletec212DSub78ConnSt1.AssignPin(39, "39", "AI_0  -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(59, "19", "AI_0  +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(40, "38", "AI_1  -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(60, "18", "AI_1  +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(41, "37", "AI_2  -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(61, "17", "AI_2  +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(42, "36", "AI_3  -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(62, "16", "AI_3  +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(44, "34", "AI_4  -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(64, "14", "AI_4  +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(45, "33", "AI_5  -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(65, "13", "AI_5  +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(46, "32", "AI_6  -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(66, "12", "AI_6  +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(47, "31", "AI_7  -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(67, "11", "AI_7  +"   , groupAnalog, bitIdx++);
            // From channel 8 on, the minus pins move to indices 20 to 28 and the plus pins to 0 to
            // 8. Indices 24 and 4 are skipped here and go to GND_PC in the general group.
            galletec212DSub78ConnSt1.AssignPin(20, "58", "AI_8  -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 0, "78", "AI_8  +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(21, "57", "AI_9  -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 1, "77", "AI_9  +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(22, "56", "AI_10 -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 2, "76", "AI_10 +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(23, "55", "AI_11 -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 3, "75", "AI_11 +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(25, "53", "AI_12 -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 5, "73", "AI_12 +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(26, "52", "AI_13 -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 6, "72", "AI_13 +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(27, "51", "AI_14 -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 7, "71", "AI_14 +"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(28, "50", "AI_15 -"   , groupAnalog, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 8, "70", "AI_15 +"   , groupAnalog, bitIdx++);
            // TRIG_AI is the 33rd pin of the group and gets bit 32. Its index, 11, gives label
            // "67", which is the pin the remarks name.
            galletec212DSub78ConnSt1.AssignPin(11, "67", "TRIG_AI"   , groupAnalog, bitIdx++);

            // Port A of this connector is a TTL input/output group. It shares the name "Port A"
            // with the input port of the first connector, but it is a separate group object.
            var groupDigitalInOutA = new PinGroup("Port A", "Digital Input/Output (TTL)", GroupType.InOut, 8)
            {
                ActiveColor = System.Drawing.Color.DarkBlue,
                InactiveColor = System.Drawing.Color.PaleTurquoise,
            };
            galletec212DSub78ConnSt1.PinGroups.Add(groupDigitalInOutA);
            bitIdx = 0;
            // Indices alternate between 49 to 52 and 69 to 72, so the bit order A0 to A7 follows
            // the names. For example, DIO_A1 is index 69 with label "9".
            galletec212DSub78ConnSt1.AssignPin(49, "29", "DIO_A0"    , groupDigitalInOutA, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(69,  "9", "DIO_A1"    , groupDigitalInOutA, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(50, "28", "DIO_A2"    , groupDigitalInOutA, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(70,  "8", "DIO_A3"    , groupDigitalInOutA, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(51, "27", "DIO_A4"    , groupDigitalInOutA, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(71,  "7", "DIO_A5"    , groupDigitalInOutA, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(52, "26", "DIO_A6"    , groupDigitalInOutA, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(72,  "6", "DIO_A7"    , groupDigitalInOutA, bitIdx++);

            var groupDigitalInOutB = new PinGroup("Port B", "Digital Input/Output (TTL)", GroupType.InOut, 8)
            {
                ActiveColor = System.Drawing.Color.MidnightBlue,
                InactiveColor = System.Drawing.Color.LightSkyBlue,
            };
            galletec212DSub78ConnSt1.PinGroups.Add(groupDigitalInOutB);
            bitIdx = 0;
            // Port B uses the same alternating pattern on indices 53 to 56 and 73 to 76.
            galletec212DSub78ConnSt1.AssignPin(53, "25", "DIO_B0"    , groupDigitalInOutB, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(73,  "5", "DIO_B1"    , groupDigitalInOutB, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(54, "24", "DIO_B2"    , groupDigitalInOutB, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(74,  "4", "DIO_B3"    , groupDigitalInOutB, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(55, "23", "DIO_B4"    , groupDigitalInOutB, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(75,  "3", "DIO_B5"    , groupDigitalInOutB, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(56, "22", "DIO_B6"    , groupDigitalInOutB, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(76,  "2", "DIO_B7"    , groupDigitalInOutB, bitIdx++);

            // Each counter group holds three pins in the fixed order CLK, OUT and GATE, so CLK
            // gets bit 0, OUT gets bit 1 and GATE gets bit 2 in each of them. All three counter
            // groups share one color pair.
            var groupCounter0 = new PinGroup("Cnt 0", "Counter 8254", GroupType.Counter, 3)
            {
                ActiveColor = System.Drawing.Color.ForestGreen,
                InactiveColor = System.Drawing.Color.SpringGreen,
            };
            galletec212DSub78ConnSt1.PinGroups.Add(groupCounter0);
            bitIdx = 0;
            // Only CLK_0 uses the extra-text overload, with a note that matches the remark about
            // the CLK_0 pin, label 63.
            galletec212DSub78ConnSt1.AssignPin(15, "63", "CLK_0"     , "Not connected on OEM variant", groupCounter0, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(34, "44", "OUT_0"     , groupCounter0, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(14, "64", "GATE_0"    , groupCounter0, bitIdx++);
            var groupCounter1 = new PinGroup("Cnt 1", "Counter 8254", GroupType.Counter, 3)
            {
                ActiveColor = System.Drawing.Color.ForestGreen,
                InactiveColor = System.Drawing.Color.SpringGreen,
            };
            galletec212DSub78ConnSt1.PinGroups.Add(groupCounter1);
            bitIdx = 0;
            galletec212DSub78ConnSt1.AssignPin(36, "42", "CLK_1"     , groupCounter1, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(16, "62", "OUT_1"     , groupCounter1, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(35, "43", "GATE_1"    , groupCounter1, bitIdx++);
            var groupCounter2 = new PinGroup("Cnt 2", "Counter 8254", GroupType.Counter, 3)
            {
                ActiveColor = System.Drawing.Color.ForestGreen,
                InactiveColor = System.Drawing.Color.SpringGreen,
            };
            galletec212DSub78ConnSt1.PinGroups.Add(groupCounter2);
            bitIdx = 0;
            galletec212DSub78ConnSt1.AssignPin(18, "60", "CLK_2"     , groupCounter2, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(37, "41", "OUT_2"     , groupCounter2, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(17, "61", "GATE_2"    , groupCounter2, bitIdx++);

            // A one-pin group with an empty description, whose single pin EXT_IRQ takes bit 0.
            var groupExtrernalIrq = new PinGroup("External IRQ", "", GroupType.Interrupt, 1)
            {
                ActiveColor = System.Drawing.Color.Chocolate,
                InactiveColor = System.Drawing.Color.PeachPuff,
            };
            galletec212DSub78ConnSt1.PinGroups.Add(groupExtrernalIrq);
            bitIdx = 0;
            galletec212DSub78ConnSt1.AssignPin(30, "48", "EXT_IRQ"   , groupExtrernalIrq, bitIdx++);

            // The general group has one VCC_OUT pin and nine GND_PC pins, which gives its size of
            // 10. Each pin sets its own colors.
            var groupGeneral = new PinGroup("General", "Vcc, Ground", GroupType.General, 10)
            {
            };
            galletec212DSub78ConnSt1.PinGroups.Add(groupGeneral);
            bitIdx = 0;
            // Index 77 is the highest on the connector and carries label "1".
            galletec212DSub78ConnSt1.AssignPin( 77,  "1", "VCC_OUT"  , "5V", groupGeneral, bitIdx++);
            galletec212DSub78ConnSt1.SetPinColors(77, System.Drawing.Color.DarkRed, System.Drawing.Color.Coral);
            galletec212DSub78ConnSt1.AssignPin( 63, "15", "GND_PC"  , groupGeneral, bitIdx++);
            galletec212DSub78ConnSt1.SetPinColors(63, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);
            galletec212DSub78ConnSt1.AssignPin( 58, "20", "GND_PC"  , groupGeneral, bitIdx++);
            galletec212DSub78ConnSt1.SetPinColors(58, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);
            galletec212DSub78ConnSt1.AssignPin( 57, "21", "GND_PC"  , groupGeneral, bitIdx++);
            galletec212DSub78ConnSt1.SetPinColors(57, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);
            galletec212DSub78ConnSt1.AssignPin( 43, "35", "GND_PC"  , groupGeneral, bitIdx++);
            galletec212DSub78ConnSt1.SetPinColors(43, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);
            galletec212DSub78ConnSt1.AssignPin( 38, "40", "GND_PC"  , groupGeneral, bitIdx++);
            galletec212DSub78ConnSt1.SetPinColors(38, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);
            galletec212DSub78ConnSt1.AssignPin( 33, "45", "GND_PC"  , groupGeneral, bitIdx++);
            galletec212DSub78ConnSt1.SetPinColors(33, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);
            galletec212DSub78ConnSt1.AssignPin( 24, "54", "GND_PC"  , groupGeneral, bitIdx++);
            galletec212DSub78ConnSt1.SetPinColors(24, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);
            galletec212DSub78ConnSt1.AssignPin( 19, "59", "GND_PC"  , groupGeneral, bitIdx++);
            galletec212DSub78ConnSt1.SetPinColors(19, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);
            galletec212DSub78ConnSt1.AssignPin(  4, "74", "GND_PC"  , groupGeneral, bitIdx++);
            galletec212DSub78ConnSt1.SetPinColors(4, System.Drawing.Color.DimGray, System.Drawing.Color.LightGray);

            // The nine unused indices are the ones that no group above claims, which completes the
            // 78.
            var groupUnused = new PinGroup("Unused", "Not connected", GroupType.Unused, 9)
            {
                ActiveColor = System.Drawing.Color.SlateGray,
                InactiveColor = System.Drawing.Color.Lavender,
            };
            galletec212DSub78ConnSt1.PinGroups.Add(groupUnused);
            bitIdx = 0;
            // All nine pins share the name "n.c.", so only the index, the label and the bit (0 to
            // 8, in line order) tell them apart.
            galletec212DSub78ConnSt1.AssignPin( 48, "30", "n.c."      , groupUnused, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 68, "10", "n.c."      , groupUnused, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin(  9, "69", "n.c."      , groupUnused, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 29, "49", "n.c."      , groupUnused, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 10, "68", "n.c."      , groupUnused, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 31, "47", "n.c."      , groupUnused, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 12, "66", "n.c."      , groupUnused, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 32, "46", "n.c."      , groupUnused, bitIdx++);
            galletec212DSub78ConnSt1.AssignPin( 13, "65", "n.c."      , groupUnused, bitIdx++);
        }
    }
}
