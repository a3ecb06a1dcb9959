/*
 * Fills connector display controls with pin maps for several boards: the 212 D-Sub, the 250 MMCX
 * and HDMI, the 412 terminal block, the 618 and 614 MMCX and HDMI, and the shared 3xx MCV and
 * D-Sub connectors. Each method works the same way. It sets the board name, designator and remark
 * lines. Then, for each signal group, it creates a PinGroup with a label, description, type, size
 * and colour pair, adds it to the connector's PinGroups, and assigns that group's pins with a
 * position counter that restarts at 0. Supply and ground pins get their own colour pairs through
 * SetPinColors. The MMCX remark texts quote trigger pins that are assigned separately in the
 * matching HDMI maps.
 */
using CYNOTEC.Controls;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace PinAssignment
{
    public partial class FormMain : Form
    {
        /// <summary>
        /// Fills the 25-pin D-Sub map for St2 of the 212 board. For every pin, the slot index is 25
        /// minus the printed pin: slot 15 is printed "10", slot 24 is printed "1" and slot 0 is
        /// printed "25". Port C and Port D take 8 slots each, the supply group 4 and the unused
        /// group 5, so together they cover slots 0...24 exactly once.
        /// </summary>
        private void InitGalletecConnectorGalletec212St2()
        {
            galletec212DSub25ConnSt2.BoardName = _galletec210BoardName;
            galletec212DSub25ConnSt2.Designator = "St2";
            // Designator must be assigned before this line, because the remark is built by
            // string.Format from _dSub25RemarksFormat with the designator as its argument.
            // Swapping the two assignments would put whatever Designator held before into the
            // remark.
            galletec212DSub25ConnSt2.Remarks = new[] { string.Format(_dSub25RemarksFormat, galletec212DSub25ConnSt2.Designator) };

            // Define Port-C pin group
            PinGroup pinGroup = new PinGroup("Port C", "Digital Input/Output (TTL)", GroupType.InOut, 8)
            {
                ActiveColor = Color.DarkBlue,
                InactiveColor = Color.PaleTurquoise
            };
            // Each group is added to PinGroups before its pins are assigned, and the same PinGroup
            // instance is passed to every AssignPin of that group. In every group in this file,
            // the size given to the constructor (8 here) equals the number of AssignPin calls that
            // follow it.
            galletec212DSub25ConnSt2.PinGroups.Add(pinGroup);
            // i is the pin's position inside its group. It runs 0...7 here and is reset to 0 at
            // the start of every later group, so positions are counted per group, not per
            // connector.
            int i = 0;
            // Port C alternates between the two D-Sub rows: DIO_C0 is printed pin 10, DIO_C1
            // printed 23, DIO_C2 printed 9, DIO_C3 printed 22. Consecutive bits therefore step
            // down by one on each row in turn, ending with DIO_C7 on printed 20.
            galletec212DSub25ConnSt2.AssignPin(15, "10", "DIO_C0", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(2, "23", "DIO_C1", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(16, "9", "DIO_C2", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(3, "22", "DIO_C3", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(17, "8", "DIO_C4", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(4, "21", "DIO_C5", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(18, "7", "DIO_C6", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(5, "20", "DIO_C7", pinGroup, i++);

            // Define Port-D pin group
            pinGroup = new PinGroup("Port D", "Digital Input/Output (TTL)", GroupType.InOut, 8)
            {
                ActiveColor = Color.MidnightBlue,
                InactiveColor = Color.LightSkyBlue
            };
            galletec212DSub25ConnSt2.PinGroups.Add(pinGroup);
            i = 0;
            // Port D continues the zigzag where Port C stopped: printed 6, 19, 5, 18, 4, 17, 3,
            // 16. These are slots 19...22 on one row and 6...9 on the other, again 25 minus the
            // printed pin.
            galletec212DSub25ConnSt2.AssignPin(19, "6", "DIO_D0", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(6, "19", "DIO_D1", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(20, "5", "DIO_D2", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(7, "18", "DIO_D3", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(21, "4", "DIO_D4", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(8, "17", "DIO_D5", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(22, "3", "DIO_D6", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(9, "16", "DIO_D7", pinGroup, i++);

            // Define Vcc/GND pin group
            pinGroup = new PinGroup("General", "Vcc, Ground", GroupType.General, 4);
            // This group is built without ActiveColor or InactiveColor. Instead, each of its pins
            // gets its own colour pair from SetPinColors, called right after that pin's AssignPin
            // with the same slot index.
            galletec212DSub25ConnSt2.PinGroups.Add(pinGroup);
            i = 0;
            // This AssignPin overload takes an extra string after the signal name, here "5V";
            // elsewhere that argument carries a channel connector, a port name or "Reserved". Two
            // VCC_OUT pins (printed 1 and 14) and two GND_PC pins (printed 2 and 15) share their
            // signal names, so a name alone does not pick out one pin.
            galletec212DSub25ConnSt2.AssignPin(24, "1", "VCC_OUT", "5V", pinGroup, i++);
            // Supply pins use DarkRed/Coral and ground pins DimGray/LightGray throughout this
            // file. The first argument is the slot index from the AssignPin above (24), not the
            // printed pin ("1").
            galletec212DSub25ConnSt2.SetPinColors(24, Color.DarkRed, Color.Coral);
            galletec212DSub25ConnSt2.AssignPin(11, "14", "VCC_OUT", "5V", pinGroup, i++);
            galletec212DSub25ConnSt2.SetPinColors(11, Color.DarkRed, Color.Coral);
            galletec212DSub25ConnSt2.AssignPin(23, "2", "GND_PC", pinGroup, i++);
            galletec212DSub25ConnSt2.SetPinColors(23, Color.DimGray, Color.LightGray);
            galletec212DSub25ConnSt2.AssignPin(10, "15", "GND_PC", pinGroup, i++);
            galletec212DSub25ConnSt2.SetPinColors(10, Color.DimGray, Color.LightGray);

            // Define Not connected pin group
            pinGroup = new PinGroup("Unused", "Not connected", GroupType.Unused, 5) { ActiveColor = Color.SlateGray, InactiveColor = Color.Lavender };
            // The five not-connected slots are printed pins 11, 12, 13, 24 and 25, which are the
            // slots left over by the three groups above.
            galletec212DSub25ConnSt2.PinGroups.Add(pinGroup);
            i = 0;
            galletec212DSub25ConnSt2.AssignPin(14, "11", "n.c.", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(13, "12", "n.c.", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(12, "13", "n.c.", pinGroup, i++);
            galletec212DSub25ConnSt2.AssignPin(1, "24", "n.c.", pinGroup, i++);
            // The last call passes i without incrementing it, since i is not read again before the
            // method returns.
            galletec212DSub25ConnSt2.AssignPin(0, "25", "n.c.", pinGroup, i);
        }

        /// <summary>
        /// Fills the map for the 250 board's eight coaxial inputs. Each of ST1...ST8 contributes a
        /// plus and a minus line, giving one input group of 16 slots.
        /// </summary>
        private void InitGalletecConnectorGalletec250Mmcx()
        {
            galletec250MmcxConnector.BoardName = _galletec250BoardName;
            // The designator names a range because this one control stands for eight separate coax
            // connectors.
            galletec250MmcxConnector.Designator = "St1...St8";
            // The trigger pins listed here repeat the ones assigned in InitGalletecConnectorGalletec250Hdmi
            // (TRIG_A on "15", TRIG_B on "16"). Both places have to be edited together.
            galletec250MmcxConnector.Remarks = new[]
            {
                "St1...St8 are MMCX female coaxial connectors.",
                "Two trigger lines can be found on the HDMI connector St9.",
                "- TRIG_A: Pin 15",
                "- TRIG_B: Pin 16"
            };

            // Define Analog AI0...AI7 pin group
            PinGroup pinGroup = new PinGroup("Port AI", "Differential, Isolated", GroupType.Input, 16)
            {
                ActiveColor = Color.Purple,
                InactiveColor = Color.Thistle
            };
            // A single group of 16 holds both lines of every channel. Positions 0...15 run in
            // channel order (plus, then minus) and do not follow the slot numbers.
            galletec250MmcxConnector.PinGroups.Add(pinGroup);
            int i = 0;
            // Printed numbers run in order while slots swap within each pair. For channel n, the
            // plus line is slot 2n+1 with printed 2n+1, and the minus line is slot 2n with printed
            // 2n+2. For example, AI_3 + is slot 7 printed "7" and AI_3 - is slot 6 printed "8".
            // The last string names the coax connector.
            galletec250MmcxConnector.AssignPin(1, "1", "AI_0 +", "ST1", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(0, "2", "AI_0 -", "ST1", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(3, "3", "AI_1 +", "ST2", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(2, "4", "AI_1 -", "ST2", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(5, "5", "AI_2 +", "ST3", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(4, "6", "AI_2 -", "ST3", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(7, "7", "AI_3 +", "ST4", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(6, "8", "AI_3 -", "ST4", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(9, "9", "AI_4 +", "ST5", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(8, "10", "AI_4 -", "ST5", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(11, "11", "AI_5 +", "ST6", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(10, "12", "AI_5 -", "ST6", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(13, "13", "AI_6 +", "ST7", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(12, "14", "AI_6 -", "ST7", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(15, "15", "AI_7 +", "ST8", pinGroup, i++);
            galletec250MmcxConnector.AssignPin(14, "16", "AI_7 -", "ST8", pinGroup, i);
        }

        /// <summary>
        /// Fills the 19-pin HDMI map of the 250 board. The slot index is 19 minus the printed pin:
        /// slot 18 is printed "1" and slot 0 is printed "19". The groups hold 8, 3, 5 and 3 pins,
        /// which fill slots 0...18.
        /// </summary>
        private void InitGalletecConnectorGalletec250Hdmi()
        {
            galletec250HdmiConnector.BoardName = _galletec250BoardName;
            galletec250HdmiConnector.Designator = "St9";
            // These remark lines are literal text. Unlike the D-Sub maps, they do not depend on
            // Designator, so their order relative to the designator line does not matter.
            galletec250HdmiConnector.Remarks = new[]
            {
                "HDMI connector St9: DIO port 8 bit (TTL), two AI trigger lines.",
                "The trigger lines TRIG_A, TRIG_B can be used to start or stop the acquisition of the AI module St1...St8."
            };

            // Define Port-A pin group
            PinGroup pinGroup = new PinGroup("Port A", "Digital Input/Output (TTL)", GroupType.InOut, 8)
            {
                ActiveColor = Color.DarkBlue,
                InactiveColor = Color.PaleTurquoise
            };
            galletec250HdmiConnector.PinGroups.Add(pinGroup);
            int i = 0;
            // The DIO lines sit on printed pins 1, 3, 4, 6, 7, 9, 10 and 12. Printed pins 2, 5, 8
            // and 11 between them are the GND_PC pins assigned in the ground group below, so every
            // slot from 18 down to 7 is used by one group or the other.
            galletec250HdmiConnector.AssignPin(18, "1", "DIO_A0", pinGroup, i++);
            galletec250HdmiConnector.AssignPin(16, "3", "DIO_A1", pinGroup, i++);
            galletec250HdmiConnector.AssignPin(15, "4", "DIO_A2", pinGroup, i++);
            galletec250HdmiConnector.AssignPin(13, "6", "DIO_A3", pinGroup, i++);
            galletec250HdmiConnector.AssignPin(12, "7", "DIO_A4", pinGroup, i++);
            galletec250HdmiConnector.AssignPin(10, "9", "DIO_A5", pinGroup, i++);
            galletec250HdmiConnector.AssignPin(9, "10", "DIO_A6", pinGroup, i++);
            galletec250HdmiConnector.AssignPin(7, "12", "DIO_A7", pinGroup, i++);

            // Trigger signals
            pinGroup = new PinGroup("Port AI", "Trigger lines", GroupType.Input, 3)
            {
                ActiveColor = Color.Purple,
                InactiveColor = Color.Thistle
            };
            // The trigger group reuses the "Port AI" label and the Purple/Thistle pair of the
            // input group in the MMCX map of the same board. This ties the trigger pins to the
            // analog channels they start or stop.
            galletec250HdmiConnector.PinGroups.Add(pinGroup);
            i = 0;
            // TRIG_A and TRIG_B on printed 15 and 16 are the pins quoted in the remark text of the
            // MMCX map. GND_TRIG counts toward this group's size of 3, but SetPinColors below
            // gives it the ground colours instead of the group's purple pair.
            galletec250HdmiConnector.AssignPin(4, "15", "TRIG_A", pinGroup, i++);
            galletec250HdmiConnector.AssignPin(3, "16", "TRIG_B", pinGroup, i++);
            galletec250HdmiConnector.AssignPin(2, "17", "GND_TRIG", pinGroup, i++);
            galletec250HdmiConnector.SetPinColors(2, Color.DimGray, Color.LightGray);

            // GND pins
            pinGroup = new PinGroup("General", "Vcc, Ground", GroupType.General, 5);
            // Four GND_PC pins plus one VCC_OUT make the 5 entries declared for this group. The
            // VCC_OUT pin takes the DarkRed/Coral pair like the other supply pins.
            galletec250HdmiConnector.PinGroups.Add(pinGroup);
            i = 0;
            galletec250HdmiConnector.AssignPin(17, "2", "GND_PC", pinGroup, i++);
            galletec250HdmiConnector.SetPinColors(17, Color.DimGray, Color.LightGray);
            galletec250HdmiConnector.AssignPin(14, "5", "GND_PC", pinGroup, i++);
            galletec250HdmiConnector.SetPinColors(14, Color.DimGray, Color.LightGray);
            galletec250HdmiConnector.AssignPin(11, "8", "GND_PC", pinGroup, i++);
            galletec250HdmiConnector.SetPinColors(11, Color.DimGray, Color.LightGray);
            galletec250HdmiConnector.AssignPin(8, "11", "GND_PC", pinGroup, i++);
            galletec250HdmiConnector.SetPinColors(8, Color.DimGray, Color.LightGray);
            // VCC_OUT is slot 1, printed "18", one pin away from the free end slot 0.
            galletec250HdmiConnector.AssignPin(1, "18", "VCC_OUT", "5V", pinGroup, i++);
            galletec250HdmiConnector.SetPinColors(1, Color.DarkRed, Color.Coral);

            // Not connected
            pinGroup = new PinGroup("Unused", "Not connected", GroupType.Unused, 3)
            {
                ActiveColor = Color.SlateGray,
                InactiveColor = Color.Lavender
            };
            // The remaining three slots, printed 13, 14 and 19, go into the unused group. With
            // them the map holds 8 + 3 + 5 + 3 = 19 entries, one for each slot 0...18.
            galletec250HdmiConnector.PinGroups.Add(pinGroup);
            i = 0;
            galletec250HdmiConnector.AssignPin(6, "13", "n.c.", pinGroup, i++);
            galletec250HdmiConnector.AssignPin(5, "14", "n.c.", pinGroup, i++);
            galletec250HdmiConnector.AssignPin(0, "19", "n.c.", pinGroup, i);
        }

        /// <summary>
        /// Fills the 412 terminal map. For the six signal terminals, the slot is the printed pin
        /// minus one (slot 0 is printed "1"). Slots 6 and 7 hold the two fuses, which are labelled
        /// "F1" and "F2" instead of a number.
        /// </summary>
        private void InitGalletecConnectorGalletec412()
        {
            galletec412Phoenix2x2Connector.BoardName = _galletec412BoardName;
            galletec412Phoenix2x2Connector.Remarks = new[]
            {
                "GALLETEC-412 Analog Input",
                "- Range 0: -50A...+49.999619A",
                "- Range 1: -25mA...+24.999809mA",
                "TRIG_A, TRIG_B: RP-SMA female connectors; can be used to start or stop the acquisition",
                "- Reverse Polarity SubMiniature version A connectors with female contact body and a male inner pin",
                "F1, F2: Type Littelfuse, 60A slow blow (yellow)"
            };

            // Define Analog AI0, AI1 plus Trigger pin group
            PinGroup pinGroup = new PinGroup("Port AI", "Differential, Isolated", GroupType.Input, 6)
            {
                ActiveColor = Color.Purple,
                InactiveColor = Color.Thistle
            };
            // The trigger inputs are in the same "Port AI" group as the two channels. That gives a
            // group size of 6: two channels times two lines, plus two triggers.
            galletec412Phoenix2x2Connector.PinGroups.Add(pinGroup);
            int i = 0;
            galletec412Phoenix2x2Connector.AssignPin(0, "1", "AI_0 +", "ST1", pinGroup, i++);
            galletec412Phoenix2x2Connector.AssignPin(1, "2", "AI_0 -", "ST1", pinGroup, i++);
            galletec412Phoenix2x2Connector.AssignPin(2, "3", "AI_1 +", "ST2", pinGroup, i++);
            galletec412Phoenix2x2Connector.AssignPin(3, "4", "AI_1 -", "ST2", pinGroup, i++);
            // TRIG_A and TRIG_B carry the labels ST3 and ST4 in the same argument where the
            // channels carry ST1 and ST2.
            galletec412Phoenix2x2Connector.AssignPin(4, "5", "TRIG_A", "ST3", pinGroup, i++);
            galletec412Phoenix2x2Connector.AssignPin(5, "6", "TRIG_B", "ST4", pinGroup, i);

            // Define fuse pin group
            pinGroup = new PinGroup("General", "Fuse", GroupType.General, 2);
            galletec412Phoenix2x2Connector.PinGroups.Add(pinGroup);
            i = 0;
            // The printed-pin argument is free text, not a number, as "F1" and "F2" show. Code
            // that reads it back cannot assume it parses as an integer.
            galletec412Phoenix2x2Connector.AssignPin(6, "F1", "Fuse 1", pinGroup, i++);
            galletec412Phoenix2x2Connector.AssignPin(7, "F2", "Fuse 2", pinGroup, i);
        }

        /// <summary>
        /// Fills the 618 board's eight coaxial outputs, laid out slot for slot like the 250 input
        /// map. The group is an Output type with the Sienna/BurlyWood pair.
        /// </summary>
        private void InitGalletecConnectorGalletec618Mmcx()
        {
            galletec618Mmcx8Connector.BoardName = _galletec618BoardName;
            galletec618Mmcx8Connector.Designator = "St1...St8";
            // This trigger pin list matches pins "10"..."17" assigned in
            // InitGalletecConnectorGalletec618Hdmi, and the two have to change together.
            galletec618Mmcx8Connector.Remarks = new[]
            {
                "St1...St8 are MMCX female coaxial connectors.",
                "8 trigger lines can be found on the HDMI connector St9.",
                "- TRIG_AO0: Pin 10",
                "- TRIG_AO1: Pin 11",
                "- TRIG_AO2: Pin 12",
                "- TRIG_AO3: Pin 13",
                "- TRIG_AO4: Pin 14",
                "- TRIG_AO5: Pin 15",
                "- TRIG_AO6: Pin 16",
                "- TRIG_AO7: Pin 17"
            };

            // Define Analog AO0...AO7 pin group
            PinGroup pinGroup = new PinGroup("Port AO_0...AO_7", "Differential, Isolated", GroupType.Output, 16)
            {
                ActiveColor = Color.Sienna,
                InactiveColor = Color.BurlyWood
            };
            // The Sienna/BurlyWood pair and the "Port AO_0...AO_7" label are repeated in the
            // trigger group of the 618 HDMI map, so the output channels and their trigger pins
            // share one label and colour.
            galletec618Mmcx8Connector.PinGroups.Add(pinGroup);
            int i = 0;
            // As on the GALLETEC-250 MMCX connector, the plus line is on the odd index and the minus
            // line on the even index below it. The size 16 is 8 channels times 2.
            galletec618Mmcx8Connector.AssignPin(1, "1", "AO_0 +", "ST1", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(0, "2", "AO_0 -", "ST1", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(3, "3", "AO_1 +", "ST2", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(2, "4", "AO_1 -", "ST2", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(5, "5", "AO_2 +", "ST3", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(4, "6", "AO_2 -", "ST3", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(7, "7", "AO_3 +", "ST4", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(6, "8", "AO_3 -", "ST4", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(9, "9", "AO_4 +", "ST5", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(8, "10", "AO_4 -", "ST5", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(11, "11", "AO_5 +", "ST6", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(10, "12", "AO_5 -", "ST6", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(13, "13", "AO_6 +", "ST7", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(12, "14", "AO_6 -", "ST7", pinGroup, i++);
            galletec618Mmcx8Connector.AssignPin(15, "15", "AO_7 +", "ST8", pinGroup, i++);
            // The last minus line takes slot 14 printed "16", which completes slots 0...15 for the
            // eight channels.
            galletec618Mmcx8Connector.AssignPin(14, "16", "AO_7 -", "ST8", pinGroup, i);
        }

        /// <summary>
        /// Fills the 618 board's 19-pin HDMI map using the same rule: the slot is 19 minus the
        /// printed pin. DIO takes 8 slots, triggers 9 and supply 2. That is 19 in total, so this
        /// map has no unused group.
        /// </summary>
        private void InitGalletecConnectorGalletec618Hdmi()
        {
            galletec618HdmiConnector.BoardName = _galletec618BoardName;
            galletec618HdmiConnector.Designator = "St9";
            galletec618HdmiConnector.Remarks = new[]
            {
                "HDMI connector St9: DIO port 8 bit (TTL), eight AO trigger lines.",
                "The trigger lines TRIG_AO0...TRIG_AO7 can be used to start the output of the AO modules St1...St8."
            };

            // Define Port-A pin group
            PinGroup pinGroup = new PinGroup("Port A", "Digital Input/Output (TTL)", GroupType.InOut, 8)
            {
                ActiveColor = Color.DarkBlue,
                InactiveColor = Color.PaleTurquoise
            };
            galletec618HdmiConnector.PinGroups.Add(pinGroup);
            int i = 0;
            // The index is 19 minus the printed pin. Unlike the GALLETEC-250 HDMI layout,
            // DIO_A0...DIO_A7 occupy printed pins 1...8 in sequence, with no grounds in between.
            galletec618HdmiConnector.AssignPin(18, "1", "DIO_A0", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(17, "2", "DIO_A1", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(16, "3", "DIO_A2", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(15, "4", "DIO_A3", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(14, "5", "DIO_A4", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(13, "6", "DIO_A5", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(12, "7", "DIO_A6", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(11, "8", "DIO_A7", pinGroup, i++);

            // Trigger signals
            pinGroup = new PinGroup("Port AO_0...AO_7", "Trigger lines", GroupType.Input, 9)
            {
                ActiveColor = Color.Sienna,
                InactiveColor = Color.BurlyWood
            };
            // The size of 9 is eight TRIG_AO lines plus GND_TRIG. The group type is Input because,
            // per the remarks, these lines are used to start the output modules.
            galletec618HdmiConnector.PinGroups.Add(pinGroup);
            i = 0;
            // For TRIG_AOn the slot is 9 - n and the printed pin is 10 + n. For example, TRIG_AO0
            // is slot 9 printed "10" and TRIG_AO7 is slot 2 printed "17". The extra string names
            // the output port the line triggers.
            galletec618HdmiConnector.AssignPin(9, "10", "TRIG_AO0", "Port AO_0", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(8, "11", "TRIG_AO1", "Port AO_1", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(7, "12", "TRIG_AO2", "Port AO_2", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(6, "13", "TRIG_AO3", "Port AO_3", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(5, "14", "TRIG_AO4", "Port AO_4", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(4, "15", "TRIG_AO5", "Port AO_5", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(3, "16", "TRIG_AO6", "Port AO_6", pinGroup, i++);
            galletec618HdmiConnector.AssignPin(2, "17", "TRIG_AO7", "Port AO_7", pinGroup, i++);
            // GND_TRIG follows the last trigger at slot 1, printed "18". It counts toward the
            // trigger group's size but gets the ground colours.
            galletec618HdmiConnector.AssignPin(1, "18", "GND_TRIG", pinGroup, i++);
            galletec618HdmiConnector.SetPinColors(1, Color.DimGray, Color.LightGray);

            // GND pins
            pinGroup = new PinGroup("General", "Vcc, Ground", GroupType.General, 2);
            galletec618HdmiConnector.PinGroups.Add(pinGroup);
            i = 0;
            // GND_PC on printed 9 sits between the DIO block (printed 1...8) and the trigger block
            // (printed 10...17). VCC_OUT takes the last slot 0, printed 19.
            galletec618HdmiConnector.AssignPin(10, "9", "GND_PC", pinGroup, i++);
            galletec618HdmiConnector.SetPinColors(10, Color.DimGray, Color.LightGray);
            galletec618HdmiConnector.AssignPin(0, "19", "VCC_OUT", "5V", pinGroup, i);
            galletec618HdmiConnector.SetPinColors(0, Color.DarkRed, Color.Coral);
        }

        /// <summary>
        /// Fills the 614 board's four coaxial outputs. This is the first half of the 618 map: the
        /// same labels, odd/even slot rule and colours, but only ST1...ST4 and 8 slots.
        /// </summary>
        private void InitGalletecConnectorGalletec614Mmcx()
        {
            galletec614Mmcx4Connector.BoardName = _galletec614BoardName;
            galletec614Mmcx4Connector.Designator = "St1...St4";
            // This trigger pin list matches pins "10"..."13" assigned in
            // InitGalletecConnectorGalletec614Hdmi.
            galletec614Mmcx4Connector.Remarks = new[]
            {
                "St1...St4 are MMCX female coaxial connectors.",
                "Four trigger lines can be found on the HDMI connector St9.",
                "- TRIG_AO0: Pin 10",
                "- TRIG_AO1: Pin 11",
                "- TRIG_AO2: Pin 12",
                "- TRIG_AO3: Pin 13"
            };

            // Define Analog AO0...AO3 pin group
            PinGroup pinGroup = new PinGroup("Port AO_0...AO_3", "Differential, Isolated", GroupType.Output, 8)
            {
                ActiveColor = Color.Sienna,
                InactiveColor = Color.BurlyWood
            };
            galletec614Mmcx4Connector.PinGroups.Add(pinGroup);
            int i = 0;
            // AO_n + is slot 2n+1 and AO_n - is slot 2n, so AO_3 - on slot 6 printed "8" closes
            // the group.
            galletec614Mmcx4Connector.AssignPin(1, "1", "AO_0 +", "ST1", pinGroup, i++);
            galletec614Mmcx4Connector.AssignPin(0, "2", "AO_0 -", "ST1", pinGroup, i++);
            galletec614Mmcx4Connector.AssignPin(3, "3", "AO_1 +", "ST2", pinGroup, i++);
            galletec614Mmcx4Connector.AssignPin(2, "4", "AO_1 -", "ST2", pinGroup, i++);
            galletec614Mmcx4Connector.AssignPin(5, "5", "AO_2 +", "ST3", pinGroup, i++);
            galletec614Mmcx4Connector.AssignPin(4, "6", "AO_2 -", "ST3", pinGroup, i++);
            galletec614Mmcx4Connector.AssignPin(7, "7", "AO_3 +", "ST4", pinGroup, i++);
            galletec614Mmcx4Connector.AssignPin(6, "8", "AO_3 -", "ST4", pinGroup, i);
        }

        /// <summary>
        /// Fills the 614 board's HDMI map. The DIO block and supply pins match the 618 map slot for
        /// slot. Only four trigger lines are assigned; the printed pins that carry
        /// TRIG_AO4...TRIG_AO7 on the 618 board go into an unused group here.
        /// </summary>
        private void InitGalletecConnectorGalletec614Hdmi()
        {
            galletec614HdmiConnector.BoardName = _galletec614BoardName;
            galletec614HdmiConnector.Designator = "St9";
            galletec614HdmiConnector.Remarks = new[]
            {
                "HDMI connector St9: DIO port 8 bit (TTL), four AO trigger lines.",
                "The trigger lines TRIG_AO0...TRIG_AO3 can be used to start the output of the AO modules St1...St4."
            };

            // Define Port-A pin group
            PinGroup pinGroup = new PinGroup("Port A", "Digital Input/Output (TTL)", GroupType.InOut, 8)
            {
                ActiveColor = Color.DarkBlue,
                InactiveColor = Color.PaleTurquoise
            };
            galletec614HdmiConnector.PinGroups.Add(pinGroup);
            int i = 0;
            galletec614HdmiConnector.AssignPin(18, "1", "DIO_A0", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(17, "2", "DIO_A1", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(16, "3", "DIO_A2", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(15, "4", "DIO_A3", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(14, "5", "DIO_A4", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(13, "6", "DIO_A5", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(12, "7", "DIO_A6", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(11, "8", "DIO_A7", pinGroup, i++);

            // Trigger signals
            pinGroup = new PinGroup("Port AO_0...AO_3", "Trigger lines", GroupType.Input, 5)
            {
                ActiveColor = Color.Sienna,
                InactiveColor = Color.BurlyWood
            };
            // The size of 5 is the four TRIG_AO lines plus GND_TRIG.
            galletec614HdmiConnector.PinGroups.Add(pinGroup);
            i = 0;
            // The slots follow the same 9 - n rule as the 618 map: TRIG_AO0 is slot 9 printed "10"
            // and TRIG_AO3 is slot 6 printed "13".
            galletec614HdmiConnector.AssignPin(9, "10", "TRIG_AO0", "Port AO_0", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(8, "11", "TRIG_AO1", "Port AO_1", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(7, "12", "TRIG_AO2", "Port AO_2", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(6, "13", "TRIG_AO3", "Port AO_3", pinGroup, i++);
            // GND_TRIG stays at slot 1, printed "18", as in the 618 map. This leaves slots 5...2
            // free for the reserved pins below.
            galletec614HdmiConnector.AssignPin(1, "18", "GND_TRIG", pinGroup, i++);
            galletec614HdmiConnector.SetPinColors(1, Color.DimGray, Color.LightGray);

            // GND pins
            pinGroup = new PinGroup("General", "Vcc, Ground", GroupType.General, 2);
            galletec614HdmiConnector.PinGroups.Add(pinGroup);
            i = 0;
            // The supply group matches the 618 map: GND_PC on slot 10 printed "9" and VCC_OUT on
            // slot 0 printed "19".
            galletec614HdmiConnector.AssignPin(10, "9", "GND_PC", pinGroup, i++);
            galletec614HdmiConnector.SetPinColors(10, Color.DimGray, Color.LightGray);
            galletec614HdmiConnector.AssignPin(0, "19", "VCC_OUT", "5V", pinGroup, i++);
            galletec614HdmiConnector.SetPinColors(0, Color.DarkRed, Color.Coral);

            // Not connected
            pinGroup = new PinGroup("Unused", "Not connected", GroupType.Unused, 4)
            {
                ActiveColor = Color.SlateGray,
                InactiveColor = Color.Lavender
            };
            // The unused group keeps the SlateGray/Lavender pair used by every other unused group
            // in this file.
            galletec614HdmiConnector.PinGroups.Add(pinGroup);
            i = 0;
            // Printed pins 14...17 are marked "Reserved". In InitGalletecConnectorGalletec618Hdmi the same
            // pins carry TRIG_AO4...TRIG_AO7. The groups fill 8 + 5 + 2 + 4 = 19 slots.
            galletec614HdmiConnector.AssignPin(5, "14", "n.c.", "Reserved", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(4, "15", "n.c.", "Reserved", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(3, "16", "n.c.", "Reserved", pinGroup, i++);
            galletec614HdmiConnector.AssignPin(2, "17", "n.c.", "Reserved", pinGroup, i);
        }

        /// <summary>
        /// Takes the connector and the board name as arguments, so the same 3-pin map can be
        /// written into more than one connector control. The slot is the printed pin minus one.
        /// </summary>
        private void InitGalletecConnectorGalletec3xxMcv3(CYNOTEC.Controls.GalletecPhoenixMcv3Connector.GalletecPhoenixMcv3Connector galletec3xxMcv3Connector,
                                                string boardName)
        {
            galletec3xxMcv3Connector.BoardName = boardName;
            galletec3xxMcv3Connector.Designator = "St1";
            // The remark is literal text, so it does not depend on the designator set just above.
            galletec3xxMcv3Connector.Remarks = new[] { "Phoenix MCV 3-Pin connector" };

            // Define Vcc/GND pin group
            PinGroup pinGroup = new PinGroup("General", "VPC, Ground", GroupType.General, 3);
            galletec3xxMcv3Connector.PinGroups.Add(pinGroup);
            int i = 0;
            // Both supply outputs get DarkRed/Coral, and the ground in the middle slot gets
            // DimGray/LightGray. The extra string holds the voltage and current text shown with
            // each pin.
            galletec3xxMcv3Connector.AssignPin(0, "1", "VPC_OUT_5V", "5V, max. 3A", pinGroup, i++);
            galletec3xxMcv3Connector.SetPinColors(0, Color.DarkRed, Color.Coral);
            galletec3xxMcv3Connector.AssignPin(1, "2", "GND_PC", pinGroup, i++);
            galletec3xxMcv3Connector.SetPinColors(1, Color.DimGray, Color.LightGray);
            galletec3xxMcv3Connector.AssignPin(2, "3", "VPC_OUT_12V", "12V, max 2A", pinGroup, i);
            galletec3xxMcv3Connector.SetPinColors(2, Color.DarkRed, Color.Coral);
        }

        /// <summary>
        /// This is the same DIO, supply and unused layout as InitGalletecConnectorGalletec212St2, except for
        /// designator St4 and the VCC_OUT remark "3.3V or 5V". The two maps are separate copies, so
        /// a change to one does not reach the other.
        /// </summary>
        private void InitGalletecConnectorGalletec3xxDSub25St4(
            CYNOTEC.Controls.GalletecDSub25Connector.GalletecDSub25Connector galletec3xxDSub25Connector,
            string boardName)
        {
            // Both the connector and the board name come from the caller, but the designator is
            // fixed to St4 for every caller.
            galletec3xxDSub25Connector.BoardName = boardName;
            galletec3xxDSub25Connector.Designator = "St4";
            // Designator must be assigned before this line, because _dSub25RemarksFormat is
            // formatted with the current designator, which yields the St4 remark.
            galletec3xxDSub25Connector.Remarks = new[] { string.Format(_dSub25RemarksFormat, galletec3xxDSub25Connector.Designator) };

            // Define Port-C pin group
            PinGroup pinGroup = new PinGroup("Port C", "Digital Input/Output (TTL)", GroupType.InOut, 8)
            {
                ActiveColor = Color.DarkBlue,
                InactiveColor = Color.PaleTurquoise
            };
            // Slot, printed pin and signal for each DIO line are the same as in the 212 St2 map,
            // with slot = 25 minus the printed pin.
            galletec3xxDSub25Connector.PinGroups.Add(pinGroup);
            int i = 0;
            galletec3xxDSub25Connector.AssignPin(15, "10", "DIO_C0", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(2, "23", "DIO_C1", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(16, "9", "DIO_C2", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(3, "22", "DIO_C3", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(17, "8", "DIO_C4", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(4, "21", "DIO_C5", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(18, "7", "DIO_C6", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(5, "20", "DIO_C7", pinGroup, i++);

            // Define Port-D pin group
            pinGroup = new PinGroup("Port D", "Digital Input/Output (TTL)", GroupType.InOut, 8)
            {
                ActiveColor = Color.MidnightBlue,
                InactiveColor = Color.LightSkyBlue
            };
            galletec3xxDSub25Connector.PinGroups.Add(pinGroup);
            i = 0;
            galletec3xxDSub25Connector.AssignPin(19, "6", "DIO_D0", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(6, "19", "DIO_D1", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(20, "5", "DIO_D2", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(7, "18", "DIO_D3", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(21, "4", "DIO_D4", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(8, "17", "DIO_D5", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(22, "3", "DIO_D6", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(9, "16", "DIO_D7", pinGroup, i++);

            // Define Vcc/GND pin group
            pinGroup = new PinGroup("General", "Vcc, Ground", GroupType.General, 4);
            galletec3xxDSub25Connector.PinGroups.Add(pinGroup);
            i = 0;
            // The supply remark "3.3V or 5V" differs from the "5V" in the 212 map. The slots and
            // printed pins of the two VCC_OUT and two GND_PC pins are the same.
            galletec3xxDSub25Connector.AssignPin(24, "1", "VCC_OUT", "3.3V or 5V", pinGroup, i++);
            galletec3xxDSub25Connector.SetPinColors(24, Color.DarkRed, Color.Coral);
            galletec3xxDSub25Connector.AssignPin(11, "14", "VCC_OUT", "3.3V or 5V", pinGroup, i++);
            galletec3xxDSub25Connector.SetPinColors(11, Color.DarkRed, Color.Coral);
            galletec3xxDSub25Connector.AssignPin(23, "2", "GND_PC", pinGroup, i++);
            galletec3xxDSub25Connector.SetPinColors(23, Color.DimGray, Color.LightGray);
            galletec3xxDSub25Connector.AssignPin(10, "15", "GND_PC", pinGroup, i++);
            galletec3xxDSub25Connector.SetPinColors(10, Color.DimGray, Color.LightGray);

            // Define Not connected pin group
            pinGroup = new PinGroup("Unused", "Not connected", GroupType.Unused, 5) { ActiveColor = Color.SlateGray, InactiveColor = Color.Lavender };
            // The five not-connected pins are printed 11, 12, 13, 24 and 25, the same as in the
            // 212 map.
            galletec3xxDSub25Connector.PinGroups.Add(pinGroup);
            i = 0;
            galletec3xxDSub25Connector.AssignPin(14, "11", "n.c.", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(13, "12", "n.c.", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(12, "13", "n.c.", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(1, "24", "n.c.", pinGroup, i++);
            galletec3xxDSub25Connector.AssignPin(0, "25", "n.c.", pinGroup, i);
        }
    }
}
