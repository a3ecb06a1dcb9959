/*
 * Main window that shows the pin assignment of GALLETEC board connectors. It holds a tree of
 * connectors and a TablessControl with one page per connector, and each page pairs a connector
 * control with a three-column ListView of its pins. Setup runs in three stages: the static
 * constructor installs a PdfSharp font resolver when the DejaVu folder exists, and the instance
 * constructor builds the designer controls, fills the tree and initialises every connector
 * control. FormMain_Load then fills each ListView from the connector on its page and selects the
 * first tree node. Every list except the GALLETEC-412 one is filled through InitListView, and
 * FillListViewGalletec412 repeats those steps for that board. Board names, remark lines and a
 * D-Sub 25 remark format are kept as text fields.
 */
using System;
using System.Windows.Forms;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using CYNOTEC.Controls;
using System.ComponentModel;

namespace PinAssignment
{
    public partial class FormMain : Form
    {
        #region Variables

        /// <summary>
        /// Static, so a single PdfDocument reference is shared by every FormMain instance rather
        /// than held per window, and it outlives any one form.
        /// </summary>
        private static PdfDocument _pdfDocument;

        /// <summary>
        /// One value of 50 serves as both the left and the right margin, so the two sides cannot
        /// differ without a second field.
        /// </summary>
        private readonly int _pdfMarginLeftRight = 50;

        /// <summary>
        /// Declared const rather than readonly, so these are compile-time values that can appear in
        /// switch case labels and attribute arguments.
        /// </summary>
        private const int _pinValueOff = 0;
        private const int _pinValueOn = 1;

        /// <summary>
        /// Each field is a single display string. The 210 and 250 entries name a whole series, and
        /// the 344 entry names two boards separated by a comma, so one string can stand for more
        /// than one board.
        /// </summary>
        private readonly string _galletec10BoardName = "GALLETEC-10";
        private readonly string _galletec22BoardName = "GALLETEC-22";
        private readonly string _galletec23BoardName = "GALLETEC-23";
        private readonly string _galletec210BoardName = "GALLETEC-210 series";
        private readonly string _galletec250BoardName = "GALLETEC-250 series";
        private readonly string _galletec412BoardName = "GALLETEC-412";
        private readonly string _galletec618BoardName = "GALLETEC-618";
        private readonly string _galletec614BoardName = "GALLETEC-614";
        private readonly string _galletec331BoardName = "GALLETEC-331";
        private readonly string _galletec332BoardName = "GALLETEC-332";
        private readonly string _galletec334BoardName = "GALLETEC-334";
        private readonly string _galletec341BoardName = "GALLETEC-341";
        private readonly string _galletec342BoardName = "GALLETEC-342";
        private readonly string _galletec344BoardName = "GALLETEC-344, GALLETEC-348";


        /// <summary>
        /// Each array element is one line of remark text, in display order. Lines that start with a
        /// hyphen are bullets under the preceding "Note:" line.
        /// </summary>
        private readonly string[] _galletec330VhdciConnectorRemarks = new string[]
        {
             "VHDCI Connector (Very High Density Cable Interconnect) stacked 2 x 68 Pin",

            "Note:",
            "- Each line of the Digital Input/Output Port A (DIO_A0...DIO_A7) is connected to two connector pins."
        };
        
        /// <summary>
        /// Same one-line-per-element layout as the array above, but with two bullet lines under
        /// "Note:" instead of one.
        /// </summary>
        private readonly string[] _galletec340VhdciConnectorRemarks = new string[]
        {
            "VHDCI Connector (Very High Density Cable Interconnect) stacked 2 x 68 Pin",
            "Note:",
            "- Each line of the Digital Output Port B (DO_0...DO_7) is connected to two connector pins to provide the output current.",
            "- The Digital Output Port B is short circuit protected."
        };
        
        /// <summary>
        /// A composite format string: {0} is replaced by the first argument given to string.Format,
        /// which the wording treats as the thing connected by ribbon cable. Environment.NewLine
        /// splits it into two lines using the running platform's line ending, for example CRLF on
        /// Windows and LF under Mono on Linux.
        /// </summary>
        private readonly string _dSub25RemarksFormat = "{0} is connected by a ribbon cable to the board." + 
                                                       Environment.NewLine +
                                                       "When mounting, make sure pin 1 of the board connector is connected to the red mark of the cable.";
        #endregion

        #region Controls

        private IContainer components;
        /// <summary>
        /// Holds one page per connector; the page shown is chosen from the tree selection through
        /// SelectTabPage, as FormMain_Load does for the first node.
        /// </summary>
        private TablessControl tabCtrlConnectors;
        private TabPage tabPageGALLETEC10St1;
        private TabPage tabPageGALLETEC10St2;
        private TabPage tabPageGALLETEC212St1;
        private SplitContainer spContTabs;
        /// <summary>
        /// FormMain_Load reads Nodes[0], so InitTvConnectors must leave at least one root node in
        /// this tree.
        /// </summary>
        private TreeView tvConnectors;
        private ListView listViewGalletec10St1;
        private TabPage tabPageGALLETEC212St2;
        /// <summary>
        /// Each connector control is paired with the ListView on the same page; FormMain_Load hands
        /// each pair to InitListView, or for GALLETEC-412 to FillListViewGalletec412.
        /// </summary>
        private CYNOTEC.Controls.GalletecDSub37Connector.GalletecDSub37Connector galletec10DSub37ConnSt1;
        private CYNOTEC.Controls.GalletecDSub25Connector.GalletecDSub25Connector galletec10DSub25ConnSt2;
        private CYNOTEC.Controls.GalletecDSub78Connector.GalletecDSub78Connector galletec212DSub78ConnSt1;
        private CYNOTEC.Controls.GalletecDSub25Connector.GalletecDSub25Connector galletec212DSub25ConnSt2;
        /// <summary>
        /// Every ListView field is followed by exactly three ColumnHeader fields that belong to it.
        /// Column 0 is the one InitListView resizes to its header width.
        /// </summary>
        private ColumnHeader colHeaderPinNameGalletec10St1;
        private ColumnHeader colHeadePinNumberrGalletec10St1;
        private ColumnHeader colHeaderDescrGalletec10St1;
        private ListView listViewGalletec10St2;
        private ColumnHeader columnHeader1;
        private ColumnHeader columnHeader2;
        private ColumnHeader columnHeader3;
        private ListView listViewGalletec212St1;
        private ColumnHeader columnHeader4;
        private ColumnHeader columnHeader5;
        private ColumnHeader columnHeader6;
        private ListView listViewGalletec212St2;
        private ColumnHeader columnHeader7;
        private ColumnHeader columnHeader8;
        private ColumnHeader columnHeader9;
        private MenuStrip menuStrip1;
        private ToolStripMenuItem fileToolStripMenuItem;
        private ToolStripMenuItem exportToPdfToolStripMenuItem;
        private ToolStripSeparator toolStripMenuItem1;
        private ToolStripMenuItem exitToolStripMenuItem;
        private ToolStripMenuItem toolsToolStripMenuItem;
        private ToolStripMenuItem infoToolStripMenuItem;
        private SaveFileDialog saveFileDialog1;
        private Panel panel1;
        private Label lblTitle;
        private ToolStripMenuItem editToolStripMenuItem;
        private ToolStripMenuItem selectallToolStripMenuItem;
        private ToolStripMenuItem clearPinsToolStripMenuItem;
        private TextBox textBoxRemarks;
        private TabPage tabPageGALLETEC618Mmcx;
        private TabPage tabPageGALLETEC618Hdmi;
        private ListView listViewGalletec618Hdmi;
        private ColumnHeader columnHeader10;
        private ColumnHeader columnHeader11;
        private ColumnHeader columnHeader12;
        private ListView listViewGalletec618Mmcx;
        private ColumnHeader columnHeader13;
        private ColumnHeader columnHeader14;
        private ColumnHeader columnHeader15;
        private TabPage tabPageGALLETEC22St1;
        private ListView listViewGalletec22St1;
        private ColumnHeader columnHeader16;
        private ColumnHeader columnHeader17;
        private ColumnHeader columnHeader18;
        private CYNOTEC.Controls.GalletecDSub78Connector.GalletecDSub78Connector galletec22DSub78ConnSt1;
        private TabPage tabPageGALLETEC22St2;
        private ListView listViewGalletec22St2;
        private ColumnHeader columnHeader19;
        private ColumnHeader columnHeader20;
        private ColumnHeader columnHeader21;
        private CYNOTEC.Controls.GalletecDSub25Connector.GalletecDSub25Connector galletec22DSub25ConnSt2;
        private TabPage tabPageGALLETEC23St1;
        private ListView listViewGalletec23St1;
        private ColumnHeader columnHeader22;
        private ColumnHeader columnHeader23;
        private ColumnHeader columnHeader24;
        private CYNOTEC.Controls.GalletecDSub78Connector.GalletecDSub78Connector galletec23DSub78ConnSt1;
        private TabPage tabPageGALLETEC23St2;
        private ListView listViewGalletec23St2;
        private ColumnHeader columnHeader25;
        private ColumnHeader columnHeader26;
        private ColumnHeader columnHeader27;
        private CYNOTEC.Controls.GalletecDSub25Connector.GalletecDSub25Connector galletec23DSub25ConnSt2;
        private TabPage tabPageGALLETEC412St1;
        private ListView listViewGalletec412St1;
        private ColumnHeader columnHeader28;
        private ColumnHeader columnHeader29;
        private ColumnHeader columnHeader30;
        private CYNOTEC.Controls.GalletecPhoenix2x2Connector.GalletecPhoenix2x2Connector galletec412Phoenix2x2Connector;
        private SplitContainer splitContainer1;
        private TableLayoutPanel tblPnlGalletec10St1;
        private TableLayoutPanel tblPnlGalletec10St2;
        private TableLayoutPanel tblPnlGalletec22St1;
        private TableLayoutPanel tblPnlGalletec22St2;
        private TableLayoutPanel tblPnlGalletec23St1;
        private TableLayoutPanel tblPnlGalletec23St2;
        private TableLayoutPanel tblPnlGalletec618Mmcx;
        private TableLayoutPanel tblPnlGalletec618Hdmi;
        private TableLayoutPanel tblPnlGalletec212St1;
        private TableLayoutPanel tblPnlGalletec212St2;
        private TableLayoutPanel tblPnlGalletec412St1;
        private TabPage tabPageGALLETEC250Mmcx;
        private TableLayoutPanel tblPnlGalletec250Mmcx;
        private ListView listViewGalletec250Mmcx;
        private ColumnHeader columnHeader31;
        private ColumnHeader columnHeader32;
        private ColumnHeader columnHeader33;
        private CYNOTEC.Controls.GalletecMmcx8Connector.GalletecMmcx8Connector galletec250MmcxConnector;
        private TabPage tabPageGALLETEC250Hdmi;
        private TableLayoutPanel tblPnlGalletec250Hdmi;
        private ListView listViewGalletec250Hdmi;
        private ColumnHeader columnHeader34;
        private ColumnHeader columnHeader35;
        private ColumnHeader columnHeader36;
        private CYNOTEC.Controls.GalletecHdmiConnector.GalletecHdmiConnector galletec250HdmiConnector;
        private CYNOTEC.Controls.GalletecMmcx8Connector.GalletecMmcx8Connector galletec618Mmcx8Connector;
        private CYNOTEC.Controls.GalletecHdmiConnector.GalletecHdmiConnector galletec618HdmiConnector;
        private TabPage tabPageGALLETEC614Mmcx;
        private TabPage tabPageGALLETEC614Hdmi;
        private TableLayoutPanel tblPnlGalletec614Mmcx;
        private TableLayoutPanel tblPnlGalletec614Hdmi;
        private CYNOTEC.Controls.GalletecHdmiConnector.GalletecHdmiConnector galletec614HdmiConnector;
        private ListView listViewGalletec614Hdmi;
        private ColumnHeader columnHeader37;
        private ColumnHeader columnHeader38;
        private ColumnHeader columnHeader39;
        private ListView listViewGalletec614Mmcx;
        private ColumnHeader columnHeader40;
        private ColumnHeader columnHeader41;
        private ColumnHeader columnHeader42;
        private CYNOTEC.Controls.GalletecMmcx4Connector.GalletecMmcx4Connector galletec614Mmcx4Connector;
        private TabPage tabPageGALLETEC344Vhdci;
        private TableLayoutPanel tblPnlGalletec344Vhdci;
        private CYNOTEC.Controls.Galletec2VhdciConnector.Galletec2VhdciConnector galletec344VhdciConnector;
        private ListView listViewGalletec344Vhdci;
        private ColumnHeader columnHeader43;
        private ColumnHeader columnHeader44;
        private ColumnHeader columnHeader45;
        private TabPage tabPageGALLETEC344Hdmi;
        private TableLayoutPanel tblPnlGalletec344Hdmi;
        private ListView listViewGalletec344Hdmi;
        private ColumnHeader columnHeader46;
        private ColumnHeader columnHeader47;
        private ColumnHeader columnHeader48;
        private CYNOTEC.Controls.GalletecHdmiConnector.GalletecHdmiConnector galletec344HdmiConnector;
        private TabPage tabPageGALLETEC344St4;
        private TableLayoutPanel tblPnlGalletec344Dsub25;
        private CYNOTEC.Controls.GalletecDSub25Connector.GalletecDSub25Connector galletec344DSub25ConnSt4;
        private ListView listViewGalletec344DSub25St4;
        private ColumnHeader columnHeader49;
        private ColumnHeader columnHeader50;
        private ColumnHeader columnHeader51;
        private TabPage tabPageGALLETEC344Mcv3;
        private TableLayoutPanel tblPnlGalletec344Mcv3;
        private CYNOTEC.Controls.GalletecPhoenixMcv3Connector.GalletecPhoenixMcv3Connector galletec344Mcv3Connector;
        private ListView listViewGalletec344Mcv3;
        private ColumnHeader columnHeader52;
        private ColumnHeader columnHeader53;
        private ColumnHeader columnHeader54;
        /// <summary>
        /// Only the VHDCI pages declare an extra Panel besides their table layout:
        /// panelGalletec344Vhdci, panelGalletec342Vhdci and panel2 to panel5 for the 341, 334, 332
        /// and 331 boards.
        /// </summary>
        private Panel panelGalletec344Vhdci;
        private TabPage tabPageGALLETEC342Vhdci;
        private TableLayoutPanel tblPnlGalletec342Vhdci;
        private ListView listViewGalletec342Vhdci;
        private ColumnHeader columnHeader55;
        private ColumnHeader columnHeader56;
        private ColumnHeader columnHeader57;
        private Panel panelGalletec342Vhdci;
        private CYNOTEC.Controls.Galletec2VhdciConnector.Galletec2VhdciConnector galletec342VhdciConnector;
        private TabPage tabPageGALLETEC342Hdmi;
        private TableLayoutPanel tblPnlGalletec342Hdmi;
        private ListView listViewGalletec342Hdmi;
        private ColumnHeader columnHeader58;
        private ColumnHeader columnHeader59;
        private ColumnHeader columnHeader60;
        private CYNOTEC.Controls.GalletecHdmiConnector.GalletecHdmiConnector galletec342HdmiConnector;
        private TabPage tabPageGALLETEC342St4;
        private TableLayoutPanel tblPnlGalletec342Dsub25;
        private ListView listViewGalletec342DSub25St4;
        private ColumnHeader columnHeader61;
        private ColumnHeader columnHeader62;
        private ColumnHeader columnHeader63;
        private CYNOTEC.Controls.GalletecDSub25Connector.GalletecDSub25Connector galletec342DSub25ConnSt4;
        private TabPage tabPageGALLETEC342Mcv3;
        private TableLayoutPanel tblPnlGalletec342Mcv3;
        private ListView listViewGalletec342Mcv3;
        private ColumnHeader columnHeader64;
        private ColumnHeader columnHeader65;
        private ColumnHeader columnHeader66;
        private CYNOTEC.Controls.GalletecPhoenixMcv3Connector.GalletecPhoenixMcv3Connector galletec342Mcv3Connector;
        private TabPage tabPageGALLETEC341Vhdci;
        private TabPage tabPageGALLETEC341Hdmi;
        private TabPage tabPageGALLETEC341St4;
        private TabPage tabPageGALLETEC341Mcv3;
        private TableLayoutPanel tblPnlGalletec341Mcv3;
        private ListView listViewGalletec341Mcv3;
        private ColumnHeader columnHeader67;
        private ColumnHeader columnHeader68;
        private ColumnHeader columnHeader69;
        private CYNOTEC.Controls.GalletecPhoenixMcv3Connector.GalletecPhoenixMcv3Connector galletec341Mcv3Connector;
        private TableLayoutPanel tblPnlGalletec341Dsub25;
        private ListView listViewGalletec341DSub25St4;
        private ColumnHeader columnHeader70;
        private ColumnHeader columnHeader71;
        private ColumnHeader columnHeader72;
        private CYNOTEC.Controls.GalletecDSub25Connector.GalletecDSub25Connector galletec341DSub25ConnSt4;
        private TableLayoutPanel tblPnlGalletec341Hdmi;
        private ListView listViewGalletec341Hdmi;
        private ColumnHeader columnHeader73;
        private ColumnHeader columnHeader74;
        private ColumnHeader columnHeader75;
        private CYNOTEC.Controls.GalletecHdmiConnector.GalletecHdmiConnector galletec341HdmiConnector;
        private TableLayoutPanel tblPnlGalletec341Vhdci;
        private ListView listViewGalletec341Vhdci;
        private ColumnHeader columnHeader76;
        private ColumnHeader columnHeader77;
        private ColumnHeader columnHeader78;
        private Panel panel2;
        private CYNOTEC.Controls.Galletec2VhdciConnector.Galletec2VhdciConnector galletec341VhdciConnector;
        private TabPage tabPageGALLETEC334Vhdci;
        private TabPage tabPageGALLETEC334Hdmi;
        private TabPage tabPageGALLETEC334St4;
        private TabPage tabPageGALLETEC334Mcv3;
        private TableLayoutPanel tblPnlGalletec334Vhdci;
        private ListView listViewGalletec334Vhdci;
        private ColumnHeader columnHeader79;
        private ColumnHeader columnHeader80;
        private ColumnHeader columnHeader81;
        private Panel panel3;
        private CYNOTEC.Controls.Galletec2VhdciConnector.Galletec2VhdciConnector galletec334VhdciConnector;
        private TableLayoutPanel tblPnlGalletec334Hdmi;
        private ListView listViewGalletec334Hdmi;
        private ColumnHeader columnHeader82;
        private ColumnHeader columnHeader83;
        private ColumnHeader columnHeader84;
        private CYNOTEC.Controls.GalletecHdmiConnector.GalletecHdmiConnector galletec334HdmiConnector;
        private TableLayoutPanel tblPnlGalletec334Dsub25;
        private ListView listViewGalletec334DSub25St4;
        private ColumnHeader columnHeader85;
        private ColumnHeader columnHeader86;
        private ColumnHeader columnHeader87;
        private CYNOTEC.Controls.GalletecDSub25Connector.GalletecDSub25Connector galletec334DSub25ConnSt4;
        private TableLayoutPanel tblPnlGalletec334Mcv3;
        private ListView listViewGalletec334Mcv3;
        private ColumnHeader columnHeader88;
        private ColumnHeader columnHeader89;
        private ColumnHeader columnHeader90;
        private CYNOTEC.Controls.GalletecPhoenixMcv3Connector.GalletecPhoenixMcv3Connector galletec334Mcv3Connector;
        private TabPage tabPageGALLETEC332Vhdci;
        private TabPage tabPageGALLETEC332Hdmi;
        private TabPage tabPageGALLETEC332St4;
        private TabPage tabPageGALLETEC332Mcv3;
        private TableLayoutPanel tblPnlGalletec332Vhdci;
        private ListView listViewGalletec332Vhdci;
        private ColumnHeader columnHeader91;
        private ColumnHeader columnHeader92;
        private ColumnHeader columnHeader93;
        private Panel panel4;
        private CYNOTEC.Controls.Galletec2VhdciConnector.Galletec2VhdciConnector galletec332VhdciConnector;
        private TableLayoutPanel tblPnlGalletec332Hdmi;
        private ListView listViewGalletec332Hdmi;
        private ColumnHeader columnHeader94;
        private ColumnHeader columnHeader95;
        private ColumnHeader columnHeader96;
        private CYNOTEC.Controls.GalletecHdmiConnector.GalletecHdmiConnector galletec332HdmiConnector;
        private TableLayoutPanel tblPnlGalletec332Dsub25;
        private ListView listViewGalletec332DSub25St4;
        private ColumnHeader columnHeader97;
        private ColumnHeader columnHeader98;
        private ColumnHeader columnHeader99;
        private CYNOTEC.Controls.GalletecDSub25Connector.GalletecDSub25Connector galletec332DSub25ConnSt4;
        private TableLayoutPanel tblPnlGalletec332Mcv3;
        private ListView listViewGalletec332Mcv3;
        private ColumnHeader columnHeader100;
        private ColumnHeader columnHeader101;
        private ColumnHeader columnHeader102;
        private CYNOTEC.Controls.GalletecPhoenixMcv3Connector.GalletecPhoenixMcv3Connector galletec332Mcv3Connector;
        private TabPage tabPageGALLETEC331Vhdci;
        private TabPage tabPageGALLETEC331Hdmi;
        private TabPage tabPageGALLETEC331St4;
        private TabPage tabPageGALLETEC331Mcv3;
        private TableLayoutPanel tblPnlGalletec331Mcv3;
        private ListView listViewGalletec331Mcv3;
        private ColumnHeader columnHeader103;
        private ColumnHeader columnHeader104;
        private ColumnHeader columnHeader105;
        private CYNOTEC.Controls.GalletecPhoenixMcv3Connector.GalletecPhoenixMcv3Connector galletec331Mcv3Connector;
        /// <summary>
        /// The 331 pages use generically named layout panels, so match each one to its page by the
        /// ListView and connector fields declared right after it.
        /// </summary>
        private TableLayoutPanel tableLayoutPanel1;
        private ListView listViewGalletec331DSub25St4;
        private ColumnHeader columnHeader106;
        private ColumnHeader columnHeader107;
        private ColumnHeader columnHeader108;
        private CYNOTEC.Controls.GalletecDSub25Connector.GalletecDSub25Connector galletec331DSub25ConnSt4;
        private TableLayoutPanel tableLayoutPanel2;
        private ListView listViewGalletec331Hdmi;
        private ColumnHeader columnHeader109;
        private ColumnHeader columnHeader110;
        private ColumnHeader columnHeader111;
        private CYNOTEC.Controls.GalletecHdmiConnector.GalletecHdmiConnector galletec331HdmiConnector;
        private TableLayoutPanel tableLayoutPanel3;
        private ListView listViewGalletec331Vhdci;
        private ColumnHeader columnHeader112;
        private ColumnHeader columnHeader113;
        private ColumnHeader columnHeader114;
        private Panel panel5;
        private CYNOTEC.Controls.Galletec2VhdciConnector.Galletec2VhdciConnector galletec331VhdciConnector;
        private ToolStripMenuItem viewToolStripMenuItem;
        private ToolStripMenuItem expandAllToolStripMenuItem;
        private ToolStripMenuItem collapseAllToolStripMenuItem;

        #endregion

        #region Ctor

        /// <summary>
        /// Under Mono PdfSharp draws text only through a font resolver, set before the first XFont;
        /// only where Debian's DejaVu fonts are (elsewhere PdfSharp finds the system's fonts).
        /// </summary>
        static FormMain()
        {
            // The static constructor runs once per process, before the first FormMain is created
            // or any static member is used, so this check comes before the form can create any
            // XFont.
            if (System.IO.Directory.Exists(DejaVuFontResolver.FontFolder))
            {
                // FontResolver is a PdfSharp-wide setting, not a per-document one, so this one
                // assignment also applies to PDF drawing done outside this form.
                PdfSharp.Fonts.GlobalFontSettings.FontResolver = new DejaVuFontResolver();
            }
        }

        /// <summary>
        /// Builds the window in a fixed order: controls first, then the tree, then each board's
        /// connector controls. The ListViews are left empty here and are filled later in
        /// FormMain_Load.
        /// </summary>
        public FormMain()
        {
            // Creates every control field declared above. Each later call in this constructor and
            // in FormMain_Load dereferences those fields, so this call must come first.
            InitializeComponent();
            // Fills the connector tree. FormMain_Load later selects Nodes[0], which only works if
            // this call has added at least one node.
            InitTvConnectors();

            // The connector controls are initialised here in the constructor, which runs before
            // the Load event. Whatever these calls set on a connector is therefore already in
            // place when FormMain_Load fills that connector's list.
            InitGalletecConnectorGalletec10St1();
            InitGalletecConnectorGalletec10St2();

            InitGalletecConnectorGalletec22St1();
            InitGalletecConnectorGalletec22St2();

            InitGalletecConnectorGalletec23St1();
            InitGalletecConnectorGalletec23St2();

            InitGalletecConnectorGalletec212St1();
            InitGalletecConnectorGalletec212St2();

            InitGalletecConnectorGalletec250Mmcx();
            InitGalletecConnectorGalletec250Hdmi();

            // GALLETEC-412 has a single connector, the Phoenix 2x2, so it gets only one call,
            // unlike the boards that have two or four.
            InitGalletecConnectorGalletec412();

            InitGalletecConnectorGalletec618Mmcx();
            InitGalletecConnectorGalletec618Hdmi();

            InitGalletecConnectorGalletec614Mmcx();
            InitGalletecConnectorGalletec614Hdmi();

            // Each 33x and 34x board gets four calls, one each for MCV3, VHDCI, HDMI and the D-Sub
            // 25 on station 4, matching its four tab pages.
            InitGalletecConnectorGalletec331Mcv3();
            InitGalletecConnectorGalletec331Vhdci();
            InitGalletecConnectorGalletec331Hdmi();
            InitGalletecConnectorGalletec331DSub25St4();

            InitGalletecConnectorGalletec332Mcv3();
            InitGalletecConnectorGalletec332Vhdci();
            InitGalletecConnectorGalletec332Hdmi();
            InitGalletecConnectorGalletec332DSub25St4();

            InitGalletecConnectorGalletec334Mcv3();
            InitGalletecConnectorGalletec334Vhdci();
            InitGalletecConnectorGalletec334Hdmi();
            InitGalletecConnectorGalletec334DSub25St4();

            InitGalletecConnectorGalletec341Mcv3();
            InitGalletecConnectorGalletec341Vhdci();
            InitGalletecConnectorGalletec341Hdmi();
            InitGalletecConnectorGalletec341DSub25St4();

            InitGalletecConnectorGalletec342Mcv3();
            InitGalletecConnectorGalletec342Vhdci();
            InitGalletecConnectorGalletec342Hdmi();
            InitGalletecConnectorGalletec342DSub25St4();

            InitGalletecConnectorGalletec344Mcv3();
            InitGalletecConnectorGalletec344Vhdci();
            InitGalletecConnectorGalletec344Hdmi();
            InitGalletecConnectorGalletec344DSub25St4();

        }

        /// <summary>
        /// Runs when the form is first loaded, after the constructor has initialised the
        /// connectors. Each InitListView call fills one list from the connector passed beside it,
        /// so a mismatched pair would show another connector's pins without raising an error.
        /// </summary>
        private void FormMain_Load(object sender, EventArgs e)
        {
            InitListView(this.listViewGalletec10St1, galletec10DSub37ConnSt1);
            InitListView(this.listViewGalletec10St2, galletec10DSub25ConnSt2);
            InitListView(this.listViewGalletec22St1, galletec22DSub78ConnSt1);
            InitListView(this.listViewGalletec22St2, galletec22DSub25ConnSt2);
            InitListView(this.listViewGalletec23St1, galletec23DSub78ConnSt1);
            InitListView(this.listViewGalletec23St2, galletec23DSub25ConnSt2);
            InitListView(this.listViewGalletec212St1, galletec212DSub78ConnSt1);
            InitListView(this.listViewGalletec212St2, galletec212DSub25ConnSt2);

            // Boards with MMCX and HDMI connectors pass their connector controls in the same way
            // as the D-Sub boards. Each control type is passed as an IConnector.
            InitListView(this.listViewGalletec250Mmcx, galletec250MmcxConnector);
            InitListView(this.listViewGalletec250Hdmi, galletec250HdmiConnector);

            // GALLETEC-412 does not go through InitListView. Its Phoenix 2x2 connector is filled by the
            // FillListViewGalletec412 overload, so it is listed separately.
            FillListViewGalletec412();

            InitListView(this.listViewGalletec618Mmcx, galletec618Mmcx8Connector);
            InitListView(this.listViewGalletec618Hdmi, galletec618HdmiConnector);

            InitListView(this.listViewGalletec614Mmcx, galletec614Mmcx4Connector);
            InitListView(this.listViewGalletec614Hdmi, galletec614HdmiConnector);

            InitListView(this.listViewGalletec331Mcv3, galletec331Mcv3Connector);
            InitListView(this.listViewGalletec331Vhdci, galletec331VhdciConnector);
            InitListView(this.listViewGalletec331Hdmi, galletec331HdmiConnector);
            InitListView(this.listViewGalletec331DSub25St4, galletec331DSub25ConnSt4);

            InitListView(this.listViewGalletec332Mcv3, galletec332Mcv3Connector);
            InitListView(this.listViewGalletec332Vhdci, galletec332VhdciConnector);
            InitListView(this.listViewGalletec332Hdmi, galletec332HdmiConnector);
            InitListView(this.listViewGalletec332DSub25St4, galletec332DSub25ConnSt4);

            InitListView(this.listViewGalletec334Mcv3, galletec334Mcv3Connector);
            InitListView(this.listViewGalletec334Vhdci, galletec334VhdciConnector);
            InitListView(this.listViewGalletec334Hdmi, galletec334HdmiConnector);
            InitListView(this.listViewGalletec334DSub25St4, galletec334DSub25ConnSt4);

            InitListView(this.listViewGalletec341Mcv3, galletec341Mcv3Connector);
            InitListView(this.listViewGalletec341Vhdci, galletec341VhdciConnector);
            InitListView(this.listViewGalletec341Hdmi, galletec341HdmiConnector);
            InitListView(this.listViewGalletec341DSub25St4, galletec341DSub25ConnSt4);

            InitListView(this.listViewGalletec342Mcv3, galletec342Mcv3Connector);
            InitListView(this.listViewGalletec342Vhdci, galletec342VhdciConnector);
            InitListView(this.listViewGalletec342Hdmi, galletec342HdmiConnector);
            InitListView(this.listViewGalletec342DSub25St4, galletec342DSub25ConnSt4);

            InitListView(this.listViewGalletec344Mcv3, galletec344Mcv3Connector);
            InitListView(this.listViewGalletec344Vhdci, galletec344VhdciConnector);
            InitListView(this.listViewGalletec344Hdmi, galletec344HdmiConnector);
            InitListView(this.listViewGalletec344DSub25St4, galletec344DSub25ConnSt4);

            // If the tree is empty, Nodes[0] throws ArgumentOutOfRangeException. Setting
            // SelectedNode may also raise the tree's selection events, but the explicit
            // SelectTabPage call shows the first node's page either way.
            tvConnectors.SelectedNode = tvConnectors.Nodes[0];
            SelectTabPage(tvConnectors.SelectedNode);
        }

        #endregion

        #region Double Buffer Listview

        /// <summary>
        /// DoubleBuffered is a protected property of Control, so it is set through reflection to
        /// reduce flicker when a list redraws. Because the lookup is made on typeof(Control), it
        /// works for any control passed in, including ListView.
        /// </summary>
        public static void SetDoubleBuffered(Control control)
        {
            // SetProperty combined with Instance and NonPublic finds the non-public instance
            // setter, and the object array carries the single value true.
            typeof(Control).InvokeMember("DoubleBuffered",
                System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic, null,
                control, new object[] { true });
        }

        #endregion
        
        #region ListView GALLETEC-412


        /// <summary>
        /// Repeats the steps of InitListView for the GALLETEC-412 list, but fills it through its own
        /// overload. Keep the sorter, double-buffering, fill and resize steps in step with
        /// InitListView when either one changes.
        /// </summary>
        private void FillListViewGalletec412()
        {
            // A new sorter instance for each list, so no sort column or order is shared with any
            // other ListView.
            listViewGalletec412St1.ListViewItemSorter = new ListViewColumnSorter();
            // Enabled before the list is filled, so drawing during the fill already uses double
            // buffering.
            SetDoubleBuffered(listViewGalletec412St1);
            // Overload resolution picks the two-parameter FillListViewGalletec412 from these
            // arguments; the parameterless method here only wraps it.
            FillListViewGalletec412(listViewGalletec412St1, galletec412Phoenix2x2Connector);
            // HeaderSize sizes column 0 to its header text, not to the pin names in the rows. The
            // other columns are not touched here.
            listViewGalletec412St1.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.HeaderSize);
        }

        #endregion

        #region Init

        /// <summary>
        /// Shared setup for every connector list except GALLETEC-412, in this order: sorter, double
        /// buffering, fill, then resize of column 0.
        /// </summary>
        private void InitListView(ListView listView, IConnector connector)
        {
            // The sorter is attached before the fill, so items go into a list that already has its
            // comparer. Each list gets its own instance, so sort state is never shared between
            // lists.
            listView.ListViewItemSorter = new ListViewColumnSorter();
            SetDoubleBuffered(listView);
            // Fills the rows from the given connector. The list and connector must come from the
            // same page, because this call does not check the pairing.
            FillListView(listView, connector);
            // With HeaderSize the width depends only on the header text, so this resize would give
            // the same result even if the fill added no rows.
            listView.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.HeaderSize);
        }

        #endregion

    }

}
