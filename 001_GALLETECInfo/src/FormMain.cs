/*
 * Shows, as a tree, what the GALLETEC driver reports about the installed hardware. After the form
 * is first shown, it opens the driver and walks system info, each board and each module. For each
 * module it branches on the type to a reader that adds nodes under that module. Every driver call
 * returns a uint, with zero meaning success. A nonzero code becomes an error node under the node
 * being filled, and the walk goes on. Right-clicking a node selects it and opens a menu whose Copy
 * item puts that node's text on the clipboard.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using GALLETECInfo.Utility;
using CYNOTEC.Boards;

namespace GALLETECInfo
{
  public partial class FormMain : System.Windows.Forms.Form
  {
    /// <summary>
    /// Stays nonzero until galletecOpen succeeds. CloseGalletecDriver calls galletecClose only while this is zero
    /// and then resets it, so closing from both Shown and FormClosing releases the driver once.
    /// </summary>
    private uint _galletecOpenError = GalletecCommon.NotOpen;
    /// <summary>
    /// Divisor that turns the driver's picosecond filter times into seconds before
    /// FormatDoubleValue picks a unit prefix. For example, 2,000,000 ps becomes 2e-6 s.
    /// </summary>
    private const double _picoSecondsPerSecond = 1e12;

    /// <summary>
    /// Only builds the controls. No driver call happens here, so the form appears before
    /// FormMain_Shown queries the hardware.
    /// </summary>
    public FormMain()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Builds the whole tree once, after the form is first shown. The root node is added before
    /// opening, so it is present even when galletecOpen fails or the driver DLL cannot be loaded.
    /// </summary>
    private void FormMain_Shown(object sender, EventArgs e)
    {
      try 
      {
        TreeNode driverTreeNode = new TreeNode("CYNOTEC hardware");
        tvInfo.Nodes.Add(driverTreeNode);

        // The result is stored in the field so that CloseGalletecDriver, called here or from
        // FormClosing, knows whether galletecClose is owed.
        _galletecOpenError = OpenGalletecDriver();
        // If galletecOpen fails, its error is already in the tree and nothing else is queried or
        // expanded.
        if (_galletecOpenError != 0) 
        {
          return;
        }

        GetSystemInfo(driverTreeNode);
        // All board and module nodes open at once. EnsureVisible on the first root node then keeps
        // the top of the tree in view.
        tvInfo.ExpandAll();
        tvInfo.Nodes[0].EnsureVisible();

        // The driver is released as soon as the tree is built. If an exception skips this line,
        // FormMain_FormClosing still closes it, because the field is then still zero.
        CloseGalletecDriver();
      } 
      catch (DllNotFoundException dllNotFoundException) 
      {
        // The message goes in as a top-level node beside "CYNOTEC hardware", not under it. Other
        // exception types are not caught here.
        tvInfo.Nodes.Add(new TreeNode(String.Format("DllNotFoundException: {0}", dllNotFoundException.Message)));
      }
    }

    /// <summary>
    /// Calls galletecOpen and returns its raw code. On failure the formatted error is added as a
    /// top-level node. For example, a return of 0x1F shows "API-function galletecOpen returned
    /// error number 0x1F".
    /// </summary>
    private uint OpenGalletecDriver()
    {
      uint galletecOpenError = GalletecDriver.galletecOpen();
      if (galletecOpenError != 0) 
      {
        tvInfo.Nodes.Add(new TreeNode(FormatErrorText("galletecOpen", galletecOpenError)));
      }

      return galletecOpenError;
    }

    private void GetSystemInfo(TreeNode parentTreeNode)
    {
      // The structure is created with the driver's allocation-size constant and passed by
      // reference, so galletecGetSystemInfo fills it in place.
      GalletecDriver.GALLETECSystemInfo galletecSystemInfo = new GalletecDriver.GALLETECSystemInfo(GalletecDriver.GALLETEC_SYSTEM_INFO_ALLOC_SIZE);

      uint galletecGetSystemInfoRetval = GalletecDriver.galletecGetSystemInfo(ref galletecSystemInfo);
      if (galletecGetSystemInfoRetval == 0) 
      {
        TreeNode infoTreeNode = new TreeNode("Library version: " + GalletecCommon.FormatVersion(galletecSystemInfo.DLLVersion));
        parentTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Number of boards: {0}", galletecSystemInfo.NumberOfBoards));
        parentTreeNode.Nodes.Add(infoTreeNode);
        // The board count from system info bounds the board loop. With zero boards, only the
        // version and count nodes appear under the root.
        GetBoardInfo(galletecSystemInfo.NumberOfBoards, parentTreeNode);
      } 
      else 
      {
        // When system info cannot be read, its error node is the only child of "CYNOTEC hardware",
        // and no board is queried.
        AddFunctionErrorTreeNode(parentTreeNode, "galletecGetSystemInfo", galletecGetSystemInfoRetval);
      }
    }

    /// <summary>
    /// Queries boards by index, from 0 up to numberOfBoards − 1, and builds one subtree per board.
    /// One boardInfo structure is reused, so every field read in an iteration comes from that
    /// iteration's galletecGetBoardInfo call. A failing board gets a single error node prefixed
    /// "Board n - " under the parent, and the loop moves on to the next index.
    /// </summary>
    private void GetBoardInfo(uint numberOfBoards, TreeNode parentTreeNode)
    {
      GalletecDriver.GALLETECBoardInfo boardInfo = new GalletecDriver.GALLETECBoardInfo(GalletecDriver.GALLETEC_BOARD_INFO_ALLOC_SIZE);

      for (uint boardIndex = 0; boardIndex < numberOfBoards; boardIndex++) 
      {
        uint galletecGetBoardInfoRetval = GalletecDriver.galletecGetBoardInfo(boardIndex, ref boardInfo);
        if (galletecGetBoardInfoRetval == 0) {
          // Only the model text found in the board name appears in the board's heading; the full
          // name follows as its own child node.
          string modelName = GalletecCommon.GetModelName(boardInfo.BoardName);
          TreeNode boardNode = new TreeNode(String.Format("Board number: {0} - {1}",
                                                         boardIndex,
                                                         modelName));
          parentTreeNode.Nodes.Add(boardNode);

          TreeNode infoNode = new TreeNode(String.Format("Name: {0}",
                                                     boardInfo.BoardName));
          boardNode.Nodes.Add(infoNode);

          // Vendor and device IDs print as four zero-padded hex digits, for example 0x00AB, and
          // the serial number below prints as eight.
          infoNode = new TreeNode(String.Format("Vendor ID: 0x{0:X4}",
                                                boardInfo.VendorID));
          boardNode.Nodes.Add(infoNode);

          infoNode = new TreeNode(String.Format("Device ID: 0x{0:X4}",
                                                boardInfo.DeviceID));
          boardNode.Nodes.Add(infoNode);

          infoNode = new TreeNode(String.Format("Serial number: 0x{0:X8}",
                                                boardInfo.SerialNumber));
          boardNode.Nodes.Add(infoNode);

          infoNode = new TreeNode(String.Format("Firmware version: {0}",
                                                boardInfo.FirmwareVersion));
          boardNode.Nodes.Add(infoNode);

          infoNode = new TreeNode(String.Format("Description: {0}",
                                                boardInfo.BoardDescription));
          boardNode.Nodes.Add(infoNode);

          infoNode = new TreeNode(String.Format("Driver name: {0}",
                                                boardInfo.DriverName));
          boardNode.Nodes.Add(infoNode);

          infoNode = new TreeNode("Driver version: " + GalletecCommon.FormatVersion(boardInfo.DriverVersion));
          boardNode.Nodes.Add(infoNode);

          // The TTL group appears only when the board reports a nonzero level mask. Only then is
          // the current level read from the driver.
          if (boardInfo.TTLVoltageLevel > 0) 
          {
            AddTTLVoltageLevels(boardNode, boardInfo.TTLVoltageLevel);
            AddCurrentTTLVoltageLevel(boardIndex, boardNode);
          }

          infoNode = new TreeNode("Bus type: " + GalletecCommon.GetBusTypeName(boardInfo.BusType));
          boardNode.Nodes.Add(infoNode);
          // GetBusTypeName chooses the label by a bit test, but PCI details are fetched only when
          // BusType equals the PCI constant exactly. A value with more bits set can therefore be
          // labelled PCI without a PCI subtree.
          if (boardInfo.BusType == GalletecDriver.GALLETEC_BUS_TYPE_PCI) 
          {
            // The PCI location nodes hang under the "Bus type" node, not directly under the board.
            AddBoardPCIInfo(boardIndex, infoNode);
          }

          infoNode = new TreeNode("Installed location: " + (boardInfo.Remote ? "Remote" : "Local"));
          boardNode.Nodes.Add(infoNode);
          if (boardInfo.Remote) {
            infoNode = new TreeNode(String.Format("Remote IP address: {0}",
                                                  boardInfo.RemoteIPAddressOrHostName));
            boardNode.Nodes.Add(infoNode);
          }

          infoNode = new TreeNode(String.Format("Number of modules: {0}", boardInfo.NumberOfModules));
          boardNode.Nodes.Add(infoNode);
          // The modules become children of the board node, following the "Number of modules" node.
          GetModuleInfo(boardIndex, boardInfo.NumberOfModules, boardNode);
        } else {
          TreeNode errorNode = new TreeNode(String.Format("Board {0} - ", boardIndex) + FormatErrorText("galletecGetBoardInfo", galletecGetBoardInfoRetval));
          parentTreeNode.Nodes.Add(errorNode);
        }
      }
    }

    /// <summary>
    /// Under one "TTL voltage levels" node, lists the low and the high level wherever the board's
    /// mask contains it. A mask that contains neither leaves the group empty.
    /// </summary>
    private void AddTTLVoltageLevels(TreeNode parentTreeNode, uint voltageLevels)
    {
      TreeNode ttlTreeNode = new TreeNode("TTL voltage levels");
      parentTreeNode.Nodes.Add(ttlTreeNode);
      AddTTLVoltageLevelTreeNode(ttlTreeNode, voltageLevels, GalletecDriver.GALLETEC_BOARD_TTL_VOLTAGE_LOW);
      AddTTLVoltageLevelTreeNode(ttlTreeNode, voltageLevels, GalletecDriver.GALLETEC_BOARD_TTL_VOLTAGE_HIGH);
    }

    private void AddTTLVoltageLevelTreeNode(TreeNode parentTreeNode, uint voltageLevels, uint voltageConstant)
    {
      // A level is listed only if all of its constant's bits are set in the mask, so a partly
      // matching mask adds nothing.
      if ((voltageLevels & voltageConstant) == voltageConstant) 
      {
        TreeNode currentTTLVoltageLevelDataTreeNode = new TreeNode(GalletecCommon.GetTTLVoltageLevelText(voltageConstant));
        parentTreeNode.Nodes.Add(currentTTLVoltageLevelDataTreeNode);
      }
    }

    /// <summary>
    /// Reads the board's present TTL level and shows its text. A value that matches neither level
    /// constant prints "Unknown TTL voltage level". If the call fails, an error node takes its
    /// place under the board.
    /// </summary>
    private void AddCurrentTTLVoltageLevel(uint boardIndex, TreeNode parentTreeNode)
    {
      uint voltageLevel;
      uint galletecGetBoardTTLVoltageRetval = GalletecDriver.galletecGetBoardTTLVoltage(boardIndex, out voltageLevel);

      if (galletecGetBoardTTLVoltageRetval == 0) {
        TreeNode currentTTLVoltageLevelDataTreeNode = new TreeNode(String.Format("Current TTL voltage level: {0}", GalletecCommon.GetTTLVoltageLevelText(voltageLevel)));
        parentTreeNode.Nodes.Add(currentTTLVoltageLevelDataTreeNode);
      } else {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecGetBoardTTLVoltage", galletecGetBoardTTLVoltageRetval);
      }
    }

    /// <summary>
    /// Reads bus, device and function numbers for a PCI board and adds them as three nodes under
    /// the bus-type node passed in. If the call fails, a single error node appears there instead.
    /// </summary>
    private void AddBoardPCIInfo(uint boardIndex, TreeNode parentTreeNode)
    {
      GalletecDriver.GALLETECBoardPCIInfo boardPCIInfo = new GalletecDriver.GALLETECBoardPCIInfo(GalletecDriver.GALLETEC_BOARD_PCI_INFO_ALLOC_SIZE);
      uint galletecGetBoardPCIInfoRetval = GalletecDriver.galletecGetBoardPCIInfo(boardIndex, ref boardPCIInfo);
      if (galletecGetBoardPCIInfoRetval == 0) 
      {
        TreeNode pciTreeNode = new TreeNode(String.Format("PCI-Bus number: {0}",
                                            boardPCIInfo.BusNumber));
        parentTreeNode.Nodes.Add(pciTreeNode);

        pciTreeNode = new TreeNode(String.Format("PCI Device number: {0}",
                                                 boardPCIInfo.DeviceNumber));
        parentTreeNode.Nodes.Add(pciTreeNode);

        pciTreeNode = new TreeNode(String.Format("PCI Function number: {0}",
                                                 boardPCIInfo.FunctionNumber));
        parentTreeNode.Nodes.Add(pciTreeNode);
      } else {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecGetBoardPCIInfo", galletecGetBoardPCIInfoRetval);
      }
    }

    /// <summary>
    /// For each module index, reads the module type, appends the type name to the module node's
    /// text and calls the matching reader. A type that matches none of the eleven branches still
    /// gets "Unknown module" and a "Module type" node, but nothing more.
    /// </summary>
    private void GetModuleInfo(uint boardIndex, uint numberOfModules, TreeNode parentTreeNode)
    {
      // The module node is added before its type is queried, so a failing galletecGetModuleType shows
      // its error under "Module number: n".
      for (uint moduleIndex = 0; moduleIndex < numberOfModules; moduleIndex++) 
      {
        TreeNode moduleTreeNode = new TreeNode(String.Format("Module number: {0}",
                                                             moduleIndex));
        parentTreeNode.Nodes.Add(moduleTreeNode);

        uint moduleType;
        uint galletecGetModuleTypeRetval = GalletecDriver.galletecGetModuleType(boardIndex, moduleIndex, out moduleType);
        if (galletecGetModuleTypeRetval == 0) 
        {
          string moduleTypeName = GalletecCommon.GetModuleTypeName(moduleType);
          // For example, "Module number: 2" becomes "Module number: 2 - Counter".
          moduleTreeNode.Text = moduleTreeNode.Text + " - " + moduleTypeName;

          TreeNode infoTreeNode = new TreeNode(String.Format("Module type: {0}",
                                                              moduleTypeName));
          moduleTreeNode.Nodes.Add(infoTreeNode);

          if (moduleType == GalletecDriver.GALLETEC_MODULE_TYPE_DIGITAL_INPUT_OUTPUT) 
          {
            GetDIOModuleInfo(boardIndex, moduleIndex, moduleTreeNode);
          } 
          else if (moduleType == GalletecDriver.GALLETEC_MODULE_TYPE_DIGITAL_OUTPUT) 
          {
            GetDOModuleInfo(boardIndex, moduleIndex, moduleTreeNode);
          } 
          else if (moduleType == GalletecDriver.GALLETEC_MODULE_TYPE_DIGITAL_INPUT) 
          {
            GetDIModuleInfo(boardIndex, moduleIndex, moduleTreeNode);
          } 
          else if (moduleType == GalletecDriver.GALLETEC_MODULE_TYPE_COUNTER) 
          {
            GetCounterModuleInfo(boardIndex, moduleIndex, moduleTreeNode);
          } 
          else if (moduleType == GalletecDriver.GALLETEC_MODULE_TYPE_EXTERNAL_INTERRUPT) 
          {
            GetExternalIrqInfo(boardIndex, moduleIndex, moduleTreeNode);
          }
          else if (moduleType == GalletecDriver.GALLETEC_MODULE_TYPE_ANALOG_INPUT) 
          {
            GetAIModuleInfo(boardIndex, moduleIndex, moduleTreeNode);
          }
          else if (moduleType == GalletecDriver.GALLETEC_MODULE_TYPE_ANALOG_OUTPUT) 
          {
            GetAOModuleInfo(boardIndex, moduleIndex, moduleTreeNode);
          }
          else if (moduleType == GalletecDriver.GALLETEC_MODULE_TYPE_I2C) 
          {
            GetI2CModuleInfo(boardIndex, moduleIndex, moduleTreeNode);
          } 
          else if (moduleType == GalletecDriver.GALLETEC_MODULE_TYPE_PWM) 
          {
            GetPWMModuleInfo(boardIndex, moduleIndex, moduleTreeNode);
          }
          else if (moduleType == GalletecDriver.GALLETEC_MODULE_TYPE_FIN) 
          {
            GetFINModuleInfo(boardIndex, moduleIndex, moduleTreeNode);
          }
          else if (moduleType == GalletecDriver.GALLETEC_MODULE_TYPE_I2SO) 
          {
            GetI2SOModuleInfo(boardIndex, moduleIndex, moduleTreeNode);
          }
        } 
        else 
        {
          AddFunctionErrorTreeNode(moduleTreeNode, "galletecGetModuleType", galletecGetModuleTypeRetval);
        }
      }
    }

    /// <summary>
    /// The module readers share this pattern. The general structure goes by reference. The
    /// type-specific structure is copied into unmanaged memory sized by its Size field, passed with
    /// that size, copied back and freed. Copy-back and free happen before the return value is
    /// tested, so the buffer is released whether or not the call succeeded; the copied-back data is
    /// used only after a zero return.
    /// </summary>
    private void GetDIOModuleInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      GalletecDriver.GALLETECGeneralModuleInfo generalModuleInfo = new GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETEC_GENERAL_MODULE_INFO_ALLOC_SIZE);
      GalletecDriver.ADQDIOModuleInfo dioModuleInfo = new GalletecDriver.ADQDIOModuleInfo(GalletecDriver.GALLETEC_DIO_MODULE_INFO_ALLOC_SIZE);

      // Allocate unmanaged memory to receive specific data.
      IntPtr moduleInfoPtr = Marshal.AllocHGlobal((int)dioModuleInfo.Size);
      // The false argument means no earlier structure in that memory has fields to release, which
      // holds for a buffer just allocated.
      Marshal.StructureToPtr(dioModuleInfo, moduleInfoPtr, false);

      uint modulesAllocSize;
      uint galletecGetModuleInfoRetval = GalletecDriver.galletecGetModuleInfo(boardIndex,
                                                               moduleIndex,
                                                               ref generalModuleInfo,
                                                               dioModuleInfo.Size, moduleInfoPtr, out modulesAllocSize);

      // Copy back the specific data into the structure.
      dioModuleInfo = (GalletecDriver.ADQDIOModuleInfo)Marshal.PtrToStructure(moduleInfoPtr,
                                                                          typeof(GalletecDriver.ADQDIOModuleInfo));
      Marshal.FreeHGlobal(moduleInfoPtr);

      if (galletecGetModuleInfoRetval == 0) 
      {
        AddGeneralModuleInfo(parentTreeNode, ref generalModuleInfo);
        // DIO modules add nodes in this order: general info, port attributes, current direction,
        // trigger info, sample frequency and, where it applies, interrupt info.
        AddDigitalModuleCommonAttributes(parentTreeNode, dioModuleInfo.PortWidthBits, dioModuleInfo.IsOptoIsolated, dioModuleInfo.IsTTL);
        AddCurrentDioDirection(boardIndex, moduleIndex, parentTreeNode);
        AddHardwareTriggerInfo(boardIndex, moduleIndex, parentTreeNode);
        AddMaximumSampleFrequency(boardIndex, moduleIndex, generalModuleInfo.ClockType, parentTreeNode);
        // Interrupt details are queried only for modules that report themselves as interrupt
        // sources.
        if (generalModuleInfo.IsIRQSource) 
        {
          AddInterruptInfo(boardIndex, moduleIndex, parentTreeNode);
        }
      } 
      else 
      {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecGetModuleInfo", galletecGetModuleInfoRetval);
      }
    }

    /// <summary>
    /// Shows the driver's current direction for a DIO module as "Output", "Input" or "Unknown". If
    /// the call fails, an error node is added instead.
    /// </summary>
    private void AddCurrentDioDirection(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      uint direction;
      uint galletecDIOGetDirectionRetval = GalletecDriver.galletecDIOGetDirection(boardIndex, moduleIndex, out direction);
      if (galletecDIOGetDirectionRetval == 0) {
        TreeNode currentDirectionTreeNode = new TreeNode(String.Format("Current DIO direction: {0}", GalletecCommon.GetDioDirectionText(direction)));
        parentTreeNode.Nodes.Add(currentDirectionTreeNode);
      } else {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecDIOGetDirection", galletecDIOGetDirectionRetval);
      }
    }

    /// <summary>
    /// Uses the same buffer pattern as GetDIOModuleInfo. A digital output module gets no direction
    /// node and no sample-frequency node, only general info, port attributes, trigger info and
    /// optional interrupt info.
    /// </summary>
    private void GetDOModuleInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      GalletecDriver.GALLETECGeneralModuleInfo generalModuleInfo = new GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETEC_GENERAL_MODULE_INFO_ALLOC_SIZE);
      GalletecDriver.ADQDOModuleInfo doModuleInfo = new GalletecDriver.ADQDOModuleInfo(GalletecDriver.GALLETEC_DO_MODULE_INFO_ALLOC_SIZE);

      // Allocate unmanaged memory to receive specific data.
      IntPtr moduleInfoPtr = Marshal.AllocHGlobal((int)doModuleInfo.Size);
      Marshal.StructureToPtr(doModuleInfo, moduleInfoPtr, false);

      uint modulesAllocSize;
      uint galletecGetModuleInfoRetval = GalletecDriver.galletecGetModuleInfo(boardIndex,
                                                               moduleIndex,
                                                               ref generalModuleInfo,
                                                               doModuleInfo.Size,
                                                               moduleInfoPtr,
                                                               out modulesAllocSize);

      // Copy back the specific data into the structure.
      doModuleInfo = (GalletecDriver.ADQDOModuleInfo)Marshal.PtrToStructure(moduleInfoPtr,
                                                                       typeof(GalletecDriver.ADQDOModuleInfo));
      Marshal.FreeHGlobal(moduleInfoPtr);

      if (galletecGetModuleInfoRetval == 0) 
      {
        AddGeneralModuleInfo(parentTreeNode, ref generalModuleInfo);
        AddDigitalModuleCommonAttributes(parentTreeNode, doModuleInfo.PortWidthBits, doModuleInfo.IsOptoIsolated, doModuleInfo.IsTTL);
        AddHardwareTriggerInfo(boardIndex, moduleIndex, parentTreeNode);
        if (generalModuleInfo.IsIRQSource) 
        {
          AddInterruptInfo(boardIndex, moduleIndex, parentTreeNode);
        }
      } 
      else 
      {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecGetModuleInfo", galletecGetModuleInfoRetval);
      }
    }

    /// <summary>
    /// Like GetDIOModuleInfo, but without the direction node. It adds the filter count, and the
    /// filter list and current filter when any filters exist.
    /// </summary>
    private void GetDIModuleInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      GalletecDriver.GALLETECGeneralModuleInfo generalModuleInfo = new GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETEC_GENERAL_MODULE_INFO_ALLOC_SIZE);
      GalletecDriver.ADQDIModuleInfo diModuleInfo = new GalletecDriver.ADQDIModuleInfo(GalletecDriver.GALLETEC_DI_MODULE_INFO_ALLOC_SIZE);

      // Allocate unmanaged memory to receive specific data.
      IntPtr moduleInfoPtr = Marshal.AllocHGlobal((int)diModuleInfo.Size);
      Marshal.StructureToPtr(diModuleInfo, moduleInfoPtr, false);

      uint modulesAllocSize;
      uint galletecGetModuleInfoRetval = GalletecDriver.galletecGetModuleInfo(boardIndex,
                                                               moduleIndex,
                                                               ref generalModuleInfo,
                                                               diModuleInfo.Size, moduleInfoPtr, out modulesAllocSize);

      // Copy back the specific data into the structure.
      diModuleInfo = (GalletecDriver.ADQDIModuleInfo)Marshal.PtrToStructure(moduleInfoPtr,
                                                                       typeof(GalletecDriver.ADQDIModuleInfo));
      Marshal.FreeHGlobal(moduleInfoPtr);

      if (galletecGetModuleInfoRetval == 0) 
      {
        AddGeneralModuleInfo(parentTreeNode, ref generalModuleInfo);
        AddDigitalModuleCommonAttributes(parentTreeNode, diModuleInfo.PortWidthBits, diModuleInfo.IsOptoIsolated, diModuleInfo.IsTTL);

        TreeNode digitalFilterTreeNode = new TreeNode(String.Format("Number of digital filters: {0}", diModuleInfo.NumberOfFilters));
        parentTreeNode.Nodes.Add(digitalFilterTreeNode);
        // With zero filters only "Number of digital filters: 0" is shown, and the driver is not
        // asked for the current filter value.
        if (diModuleInfo.NumberOfFilters > 0) 
        {
          AddDigitalFilters(parentTreeNode, ref diModuleInfo);
          AddCurrentDigitalFilter(boardIndex, moduleIndex, parentTreeNode);
        }
        AddHardwareTriggerInfo(boardIndex, moduleIndex, parentTreeNode);
        AddMaximumSampleFrequency(boardIndex, moduleIndex, generalModuleInfo.ClockType, parentTreeNode);
        if (generalModuleInfo.IsIRQSource) 
        {
          AddInterruptInfo(boardIndex, moduleIndex, parentTreeNode);
        }
      } 
      else 
      {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecGetModuleInfo", galletecGetModuleInfoRetval);
      }
        
    }

    /// <summary>
    /// DIO, DO and DI share these three nodes. The Boolean values print as True or False through
    /// String.Format.
    /// </summary>
    private void AddDigitalModuleCommonAttributes(TreeNode parentTreeNode, uint portWidthBits, bool isOptoIsolated, bool isTTL)
    {
      TreeNode infoTreeNode = new TreeNode(String.Format("Port width: {0} Bit", portWidthBits));
      parentTreeNode.Nodes.Add(infoTreeNode);

      infoTreeNode = new TreeNode(String.Format("Is optoisolated: {0}", isOptoIsolated));
      parentTreeNode.Nodes.Add(infoTreeNode);

      infoTreeNode = new TreeNode(String.Format("Is TTL: {0}", isTTL));
      parentTreeNode.Nodes.Add(infoTreeNode);
    }

    /// <summary>
    /// Each filter time is converted from picoseconds to seconds. For example, 1,000,000 ps / 1e12
    /// = 1e-6 s, which is below 1000 and so printed without a k or M prefix. Filter nodes are
    /// numbered from 0 and grouped under "Digital filters".
    /// </summary>
    private void AddDigitalFilters(TreeNode parentTreeNode, ref GalletecDriver.ADQDIModuleInfo diModuleInfo)
    {
      TreeNode filtersTreeNode = new TreeNode("Digital filters");
      parentTreeNode.Nodes.Add(filtersTreeNode);

      for (uint filterIndex = 0; filterIndex < diModuleInfo.NumberOfFilters; filterIndex++) 
      {
        TreeNode infoTreeNode = new TreeNode(
          String.Format("Digital filter {0}: {1}",
                        filterIndex,
                        GalletecCommon.FormatDoubleValue(diModuleInfo.FilterTimePicoseconds[filterIndex] / _picoSecondsPerSecond, "s")));
        filtersTreeNode.Nodes.Add(infoTreeNode);
      }
    }

    /// <summary>
    /// Reads the filter setting now active on the module. The ulong picosecond value is divided as
    /// a double, so the same seconds conversion applies as for the filter list.
    /// </summary>
    private void AddCurrentDigitalFilter(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      ulong filterTimePicoseconds;
      uint galletecDIOGetFilterPicosecondsRetval = GalletecDriver.galletecDIOGetFilterPicoseconds(boardIndex, moduleIndex, out filterTimePicoseconds);
      if (galletecDIOGetFilterPicosecondsRetval == 0) {
        TreeNode currentFilterTreeNode = new TreeNode(String.Format("Current filter value: {0}", GalletecCommon.FormatDoubleValue(filterTimePicoseconds / _picoSecondsPerSecond, "s")));
        parentTreeNode.Nodes.Add(currentFilterTreeNode);
      } else {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecDIOGetFilterPicoseconds", galletecDIOGetFilterPicosecondsRetval);
      }
    }

    /// <summary>
    /// Adds description, clock type and interrupt-source nodes for every module. The four clock
    /// nodes appear only for controlled clock types. The maximum frequency is base frequency
    /// divided by minimum divider. For example, 80,000,000 Hz / 4 gives 20,000,000 Hz, shown as "20
    /// MHz (20000000 Hz)".
    /// </summary>
    private void AddGeneralModuleInfo(TreeNode parentTreeNode, ref GalletecDriver.GALLETECGeneralModuleInfo galletecGeneralModuleInfo)
    {
      TreeNode infoTreeNode = new TreeNode(String.Format("Description: {0}",
                                           galletecGeneralModuleInfo.ModuleDescription));
      parentTreeNode.Nodes.Add(infoTreeNode);

      infoTreeNode = new TreeNode(String.Format("Clock type: {0}",
                                  GalletecCommon.GetClockType(galletecGeneralModuleInfo.ClockType)));
      parentTreeNode.Nodes.Add(infoTreeNode);

      if (IsClockControlledModule(galletecGeneralModuleInfo.ClockType)) 
      {
        infoTreeNode = new TreeNode(String.Format("Clock base frequency: {0}",
                                                  GalletecCommon.FormatDoubleValue(galletecGeneralModuleInfo.ClockBaseFrequencyHz, "Hz")));
        parentTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Clock minimum divider: {0}",
                                                  galletecGeneralModuleInfo.ClockMinimumDivider));
        parentTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Maximum frequency: {0}",
                                                  GalletecCommon.FormatDoubleValue(
                                                      (galletecGeneralModuleInfo.ClockBaseFrequencyHz / galletecGeneralModuleInfo.ClockMinimumDivider), "Hz")));
        parentTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Internal data buffer size: {0} values",
                                                  galletecGeneralModuleInfo.InternalDataBufferSizeValues));
        parentTreeNode.Nodes.Add(infoTreeNode);
      }

      infoTreeNode = new TreeNode(String.Format("Is interrupt source: {0}",
                                                galletecGeneralModuleInfo.IsIRQSource));
      parentTreeNode.Nodes.Add(infoTreeNode);
    }

    /// <summary>
    /// The "Interrupt info" group is created only after galletecGetIRQInfo succeeds; otherwise an
    /// error node goes under the module. Bit-change and pattern-compare support print as True or
    /// False. The three fields below print as eight-digit hex.
    /// </summary>
    private void AddInterruptInfo(uint boardIndex, uint moduleIndex, TreeNode parentNode)
    {
      TreeNode infoTreeNode = null;
      GalletecDriver.ADQIRQInfo irqInfo = new GalletecDriver.ADQIRQInfo(GalletecDriver.GALLETEC_IRQ_INFO_ALLOC_SIZE);
      uint retval = GalletecDriver.galletecGetIRQInfo(boardIndex, moduleIndex, ref irqInfo);
      if (retval == 0) 
      {
        TreeNode irqInfoTreeNode = new TreeNode("Interrupt info");
        parentNode.Nodes.Add(irqInfoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Description: {0}",
                                                    irqInfo.IRQDescription));
        irqInfoTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Supports bit change: {0}",
                                                    irqInfo.SupportsBitChange));
        irqInfoTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Supports bit pattern compare: {0}",
                                                     irqInfo.SupportsBitPatternCompare));
        irqInfoTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Port status error: 0x{0:X8}",
                                                  irqInfo.SupportsPortStatusError));
        irqInfoTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Fault recovery: 0x{0:X8}",
                                                     irqInfo.SupportsFaultRecovery));
        irqInfoTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("External interrupt: 0x{0:X8}",
                                                  irqInfo.SupportsExternal));
        irqInfoTreeNode.Nodes.Add(infoTreeNode);
      } else {
        AddFunctionErrorTreeNode(parentNode, "galletecGetIRQInfo", retval);
      }

    }

    /// <summary>
    /// Counter modules use the same buffer pattern. They add counter type, width, optional
    /// interrupt info, trigger info, sample frequency and the list of supported clock sources.
    /// </summary>
    private void GetCounterModuleInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      GalletecDriver.GALLETECGeneralModuleInfo generalModuleInfo = new GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETEC_GENERAL_MODULE_INFO_ALLOC_SIZE);
      GalletecDriver.ADQCNTRModuleInfo counterModuleInfo = new GalletecDriver.ADQCNTRModuleInfo(GalletecDriver.GALLETEC_CNTR_MODULE_INFO_ALLOC_SIZE);

      // Allocate unmanaged memory to receive specific data.
      IntPtr moduleInfoPtr = Marshal.AllocHGlobal((int)counterModuleInfo.Size);
      Marshal.StructureToPtr(counterModuleInfo, moduleInfoPtr, false);

      uint modulesAllocSize;
      uint galletecGetModuleInfoRetval = GalletecDriver.galletecGetModuleInfo(boardIndex,
                                                               moduleIndex,
                                                               ref generalModuleInfo,
                                                               counterModuleInfo.Size, moduleInfoPtr, out modulesAllocSize);

      // Copy back the specific data into the structure.
      counterModuleInfo = (GalletecDriver.ADQCNTRModuleInfo)Marshal.PtrToStructure(moduleInfoPtr,
                                                                              typeof(GalletecDriver.ADQCNTRModuleInfo));
      Marshal.FreeHGlobal(moduleInfoPtr);

      if (galletecGetModuleInfoRetval == 0) 
      {
        AddGeneralModuleInfo(parentTreeNode, ref generalModuleInfo);

        TreeNode infoTreeNode = new TreeNode(String.Format("Counter type: {0}",
                                                            GalletecCommon.GetCounterTypeName(counterModuleInfo.CounterType)));
        parentTreeNode.Nodes.Add(infoTreeNode);

        // Argument 1 is used twice. A 16-bit width gives "Counter width: 16 Bit, max. start value:
        // 65535, hex 0xFFFF".
        infoTreeNode = new TreeNode(String.Format("Counter width: {0} Bit, max. start value: {1}, hex 0x{1:X}",
                                                   counterModuleInfo.WidthBits, GetCounterMaxStartValue(counterModuleInfo.WidthBits)));
        parentTreeNode.Nodes.Add(infoTreeNode);

        // Here the interrupt info comes before the trigger info, the reverse of the digital
        // readers.
        if (generalModuleInfo.IsIRQSource) 
        {
          AddInterruptInfo(boardIndex, moduleIndex, parentTreeNode);
        }
        AddHardwareTriggerInfo(boardIndex, moduleIndex, parentTreeNode);
        AddMaximumSampleFrequency(boardIndex, moduleIndex, generalModuleInfo.ClockType, parentTreeNode);
        AddCounterClockSources(parentTreeNode, counterModuleInfo.ClockSources);
      } 
      else 
      {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecGetModuleInfo", galletecGetModuleInfoRetval);
      }
    }

    /// <summary>
    /// Computes 2^w − 1 in long arithmetic, so a 32-bit width does not overflow an int shift. 1L
    /// &lt;&lt; 32 minus 1 is 4294967295, which still fits the uint result; a width of 24 gives
    /// 16777215 (0xFFFFFF).
    /// </summary>
    private uint GetCounterMaxStartValue(uint widthBits)
    {
      return (uint)((1L << ((int)(widthBits))) - 1L);
    }

    /// <summary>
    /// Adds one "Maximum sample frequency" node for clock-controlled modules and nothing for other
    /// clock types.
    /// </summary>
    private void AddMaximumSampleFrequency(uint boardIndex, uint moduleIndex, uint clockType, TreeNode parentTreeNode)
    {
      if (!IsClockControlledModule(clockType)) 
      {
        return;
      }

      double maximumSampleFrequency;
      // The argument 1 matches the first entry of AddAiMaximumSampleFrequencyList, which passes 1
      // through n and labels them as channel counts.
      uint retval = GalletecDriver.galletecGetMaximumSampleFrequency(boardIndex, moduleIndex, 1, out maximumSampleFrequency);
      if (retval == 0) 
      {
        TreeNode infoTreeNode = new TreeNode(String.Format("Maximum sample frequency: {0}",
                                                            GalletecCommon.FormatDoubleValue(maximumSampleFrequency, "Hz")));
        parentTreeNode.Nodes.Add(infoTreeNode);
      } else {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecGetMaximumSampleFrequency", retval);
      }
    }

    /// <summary>
    /// Active and passive controlled clocks count. The fixed clock type and any unknown value do
    /// not, so their frequency nodes are skipped.
    /// </summary>
    private bool IsClockControlledModule(uint clockType)
    {
      return ((clockType == GalletecDriver.GALLETEC_MODULE_CLOCK_TYPE_CONTROLLED_PASSIVE) || (clockType == GalletecDriver.GALLETEC_MODULE_CLOCK_TYPE_CONTROLLED_ACTIVE));
    }

    /// <summary>
    /// Under one "Counter clock sources" node, lists internal, external and PXIe in that order,
    /// each only if all of its bits are set in the clockSources mask.
    /// </summary>
    private void AddCounterClockSources(TreeNode parentTreeNode, uint clockSources)
    {
      TreeNode clockSourcesTreeNode = new TreeNode("Counter clock sources");
      parentTreeNode.Nodes.Add(clockSourcesTreeNode);

      AddCounterClockSourceTreeNode(clockSourcesTreeNode, clockSources, GalletecDriver.GALLETEC_CNTR_MODULE_CLOCK_SOURCES_INTERNAL);
      AddCounterClockSourceTreeNode(clockSourcesTreeNode, clockSources, GalletecDriver.GALLETEC_CNTR_MODULE_CLOCK_SOURCES_EXTERNAL);
      AddCounterClockSourceTreeNode(clockSourcesTreeNode, clockSources, GalletecDriver.GALLETEC_CNTR_MODULE_CLOCK_SOURCES_PXIE);
    }

    private void AddCounterClockSourceTreeNode(TreeNode parentTreeNode, uint clockSources, uint clockSourceConstant)
    {
      if ((clockSources & clockSourceConstant) == clockSourceConstant) 
      {
        TreeNode clockSourceDataTreeNode = new TreeNode(GalletecCommon.GetCounterClockSourceName(clockSourceConstant));
        parentTreeNode.Nodes.Add(clockSourceDataTreeNode);
      }
    }

    /// <summary>
    /// External interrupt modules have no type-specific structure, so a zero size and a null
    /// pointer are passed. Interrupt info is always added here, without checking IsIRQSource.
    /// </summary>
    private void GetExternalIrqInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      GalletecDriver.GALLETECGeneralModuleInfo generalModuleInfo = new GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETEC_GENERAL_MODULE_INFO_ALLOC_SIZE);
      uint modulesAllocSize;
      uint galletecGetModuleInfoRetval = GalletecDriver.galletecGetModuleInfo(boardIndex,
                                                               moduleIndex,
                                                               ref generalModuleInfo,
                                                               0, IntPtr.Zero, out modulesAllocSize);
      if (galletecGetModuleInfoRetval == 0) 
      {
        AddGeneralModuleInfo(parentTreeNode, ref generalModuleInfo);
        AddHardwareTriggerInfo(boardIndex, moduleIndex, parentTreeNode);
        AddInterruptInfo(boardIndex, moduleIndex, parentTreeNode);
      } 
      else 
      {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecGetModuleInfo", galletecGetModuleInfoRetval);
      }
    }

    private void GetAIModuleInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      GalletecDriver.GALLETECGeneralModuleInfo generalModuleInfo = new GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETEC_GENERAL_MODULE_INFO_ALLOC_SIZE);
      GalletecDriver.ADQAIModuleInfo aiModuleInfo = new GalletecDriver.ADQAIModuleInfo(GalletecDriver.GALLETEC_AI_MODULE_INFO_ALLOC_SIZE);

      // Allocate unmanaged memory to receive specific data.
      IntPtr moduleInfoPtr = Marshal.AllocHGlobal((int)aiModuleInfo.Size);
      Marshal.StructureToPtr(aiModuleInfo, moduleInfoPtr, false);
      
      uint modulesAllocSize;
      uint galletecGetModuleInfoRetval = GalletecDriver.galletecGetModuleInfo(boardIndex,
                                                               moduleIndex,
                                                               ref generalModuleInfo,
                                                               aiModuleInfo.Size, moduleInfoPtr, out modulesAllocSize);

      // Copy back the specific data into the structure.
      aiModuleInfo = (GalletecDriver.ADQAIModuleInfo)Marshal.PtrToStructure(moduleInfoPtr,
                                                                       typeof(GalletecDriver.ADQAIModuleInfo));

      Marshal.FreeHGlobal(moduleInfoPtr);

      // If galletecGetModuleInfo fails for an analog input module, this reader adds no node at all
      // under the module.
      if (galletecGetModuleInfoRetval == 0) 
      {
        AddGeneralModuleInfo(parentTreeNode, ref generalModuleInfo);
        if (generalModuleInfo.IsIRQSource) 
        {
          AddInterruptInfo(boardIndex, moduleIndex, parentTreeNode);
        }

        TreeNode infoTreeNode = new TreeNode(String.Format("Shared data rate: {0}",
                                                           aiModuleInfo.SharedDataRate ? "Yes" : "No"));
        parentTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Number of channels: {0}", aiModuleInfo.NumberOfChannels));
        parentTreeNode.Nodes.Add(infoTreeNode);
        // The current ranges are added as children of the "Number of channels" node, not of the
        // module node.
        AddCurrentHardwareRange(boardIndex, moduleIndex, aiModuleInfo.NumberOfChannels, infoTreeNode);

        AddSelectedCalibration(boardIndex, moduleIndex, parentTreeNode);
        AddHardwareTriggerInfo(boardIndex, moduleIndex, parentTreeNode);
        AddAiMaximumSampleFrequencyList(boardIndex, moduleIndex, aiModuleInfo.NumberOfChannels, generalModuleInfo.ClockType, parentTreeNode);

        // When the module marks ranges as per channel, the shared range table is not listed and a
        // notice node takes its place.
        if (aiModuleInfo.RangeInfoPerChannel)
        {
          infoTreeNode = new TreeNode("Variable ranges per channel encountered; Please use a newer version of this program.");
          parentTreeNode.Nodes.Add(infoTreeNode);
        }
        else 
        {
          AddAiRangesInfo(parentTreeNode, ref aiModuleInfo);
        }
      }
    }

    /// <summary>
    /// Shows which calibration the analog module has selected. If both the factory and the user
    /// bits are set, the text names factory calibration, because GetCalibrationText tests that bit
    /// first.
    /// </summary>
    private void AddSelectedCalibration(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      uint selectedCalibration;
      uint retval = GalletecDriver.galletecAnalogGetSelectedCalibration(boardIndex, moduleIndex, out selectedCalibration);
      if (retval == 0) {
        TreeNode calibrationDataTreeNode = new TreeNode(String.Format("Selected calibration: {0}",
                                                                      GalletecCommon.GetCalibrationText(selectedCalibration)));
        parentTreeNode.Nodes.Add(calibrationDataTreeNode);
      } else {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecAnalogGetSelectedCalibration", retval);
      }
    }

    /// <summary>
    /// If galletecGetHWTriggerInfo fails, nothing is added. There is no error node here, unlike the
    /// other Add helpers.
    /// </summary>
    private void AddHardwareTriggerInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      GalletecDriver.ADQHWTriggerInfo galletecHWTriggerInfo = new GalletecDriver.ADQHWTriggerInfo(GalletecDriver.GALLETEC_HW_TRIGGER_INFO_ALLOC_SIZE);

      uint retval = GalletecDriver.galletecGetHWTriggerInfo(boardIndex, moduleIndex, ref galletecHWTriggerInfo);
      if (retval == 0) {
        TreeNode hwTriggerInfoTreeNode = new TreeNode("Hardware trigger info");
        parentTreeNode.Nodes.Add(hwTriggerInfoTreeNode);

        // When both source masks are zero and no channel list per trigger is supported, one node
        // says so, and the three detail nodes are skipped.
        if ((galletecHWTriggerInfo.HWTriggerStartSource == 0)
            && (galletecHWTriggerInfo.HWTriggerStopSource == 0)
            && (galletecHWTriggerInfo.SupportsChannelListPerTrigger == false)) 
        {
          hwTriggerInfoTreeNode.Nodes.Add(new TreeNode("No hardware trigger supported"));
          return;
        }

        TreeNode infoTreeNode = new TreeNode(String.Format("Hardware trigger start source: 0x{0:X8}",
                                                            galletecHWTriggerInfo.HWTriggerStartSource));
        hwTriggerInfoTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Hardware trigger stop source: 0x{0:X8}",
                                                  galletecHWTriggerInfo.HWTriggerStopSource));
        hwTriggerInfoTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Supports channel list per trigger: {0}",
                                                  galletecHWTriggerInfo.SupportsChannelListPerTrigger ? "Yes" : "No"));
        hwTriggerInfoTreeNode.Nodes.Add(infoTreeNode);
      }
    }

    /// <summary>
    /// Lists the maximum sample frequency for 1 through n channels, one node each: "1 channel:
    /// ...", "2 channels: ...", and so on. A failing count adds an error node in its place and the
    /// loop continues. Nothing is added for modules whose clock is not controlled.
    /// </summary>
    private void AddAiMaximumSampleFrequencyList(uint boardIndex, uint moduleIndex, uint numberOfChannels, uint clockType, TreeNode parentTreeNode)
    {
      if (!IsClockControlledModule(clockType)) 
      {
        return;
      }

      TreeNode maxFreqTreeNode = new TreeNode("Maximum sample frequencies");
      parentTreeNode.Nodes.Add(maxFreqTreeNode);

      for (uint channelIndex = 1; channelIndex <= numberOfChannels; channelIndex++) 
      {
        double maximumSampleFrequency;
        uint retval = GalletecDriver.galletecGetMaximumSampleFrequency(boardIndex, moduleIndex, channelIndex, out maximumSampleFrequency);
        if (retval == 0) 
        {
          string channelText = (channelIndex == 1) ? "channel" : "channels";
          TreeNode maxFreqDataTreeNode = new TreeNode(String.Format("{0} {1}: {2}",
                                                                     channelIndex,
                                                                     channelText,
                                                                     GalletecCommon.FormatDoubleValue(maximumSampleFrequency, "Hz")));
          maxFreqTreeNode.Nodes.Add(maxFreqDataTreeNode);
        } else {
          AddFunctionErrorTreeNode(maxFreqTreeNode, "galletecGetMaximumSampleFrequency", retval);
        }
      }
    }

    /// <summary>
    /// The range nodes are added under the module node as siblings of "Number of Ranges", not
    /// beneath it. Their count comes from NumberOfRanges in the copied-back structure.
    /// </summary>
    private void AddAiRangesInfo(TreeNode parentTreeNode, ref GalletecDriver.ADQAIModuleInfo galletecAiModuleInfo)
    {
      TreeNode rangeTreeNode = new TreeNode(String.Format("Number of Ranges: {0}",
                                                          galletecAiModuleInfo.NumberOfRanges));
      parentTreeNode.Nodes.Add(rangeTreeNode);

      for (int rangeIndex = 0; rangeIndex < galletecAiModuleInfo.NumberOfRanges; rangeIndex++) 
      {
        GalletecDriver.ADQAIRange aiRangeInfo = galletecAiModuleInfo.Ranges[rangeIndex];

        AddRangeInfo(parentTreeNode, rangeIndex, aiRangeInfo.DigitalMin, aiRangeInfo.DigitalMax, aiRangeInfo.PhysicalUnit, aiRangeInfo.PhysicalMin, aiRangeInfo.PhysicalMax);
      }
    }

    /// <summary>
    /// Channels here are numbered from 0. The first failure ends the loop either way. The error
    /// code that IsErrorUnsuppored matches stops the loop without any node. Any other code adds one
    /// error node and returns, so later channels are not queried.
    /// </summary>
    private void AddCurrentHardwareRange(uint boardIndex, uint moduleIndex, uint numberOfChannels, TreeNode parentTreeNode)
    {
      for (uint channelIndex = 0; channelIndex < numberOfChannels; channelIndex++) 
      {
        uint currentRange;
        uint retval = GalletecDriver.galletecAIGetChannelHardwareRange(boardIndex, moduleIndex, channelIndex, out currentRange);
        if (retval == 0) {
          TreeNode currentRangeTreeNode = new TreeNode(String.Format("Channel {0} current range: {1}", channelIndex, currentRange));
          parentTreeNode.Nodes.Add(currentRangeTreeNode);
        } else {
          if (IsErrorUnsuppored(retval)) 
          {
            break;
          }
          AddFunctionErrorTreeNode(parentTreeNode, "galletecAIGetChannelHardwareRange", retval);
          return;
        }
      }
    }

    /// <summary>
    /// Compares against exactly one driver error code. Every other nonzero code counts as a failure
    /// that AddCurrentHardwareRange reports.
    /// </summary>
    private bool IsErrorUnsuppored(uint galletecError)
    {
      return (galletecError == 0x4002000Bu);
    }

    /// <summary>
    /// Analog output uses the same buffer pattern and adds general info, selected calibration,
    /// optional interrupt info, trigger info and the range table. If the module info call fails, no
    /// node is added.
    /// </summary>
    private void GetAOModuleInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      GalletecDriver.GALLETECGeneralModuleInfo generalModuleInfo = new GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETEC_GENERAL_MODULE_INFO_ALLOC_SIZE);
      GalletecDriver.ADQAOModuleInfo aoModuleInfo = new GalletecDriver.ADQAOModuleInfo(GalletecDriver.GALLETEC_AO_MODULE_INFO_ALLOC_SIZE);

      // Allocate unmanaged memory to receive specific data.
      IntPtr moduleInfoPtr = Marshal.AllocHGlobal((int)aoModuleInfo.Size);
      Marshal.StructureToPtr(aoModuleInfo, moduleInfoPtr, false);

      uint modulesAllocSize;
      uint galletecGetModuleInfoRetval = GalletecDriver.galletecGetModuleInfo(boardIndex,
                                                               moduleIndex,
                                                               ref generalModuleInfo,
                                                               aoModuleInfo.Size, moduleInfoPtr, out modulesAllocSize);

      // Copy back the specific data into the structure.
      aoModuleInfo = (GalletecDriver.ADQAOModuleInfo)Marshal.PtrToStructure(moduleInfoPtr,
                                                                       typeof(GalletecDriver.ADQAOModuleInfo));
      Marshal.FreeHGlobal(moduleInfoPtr);

      if (galletecGetModuleInfoRetval == 0) 
      {
        AddGeneralModuleInfo(parentTreeNode, ref generalModuleInfo);
        AddSelectedCalibration(boardIndex, moduleIndex, parentTreeNode);
        if (generalModuleInfo.IsIRQSource) 
        {
          AddInterruptInfo(boardIndex, moduleIndex, parentTreeNode);
        }
        AddHardwareTriggerInfo(boardIndex, moduleIndex, parentTreeNode);
        AddAoRangesInfo(parentTreeNode, ref aoModuleInfo);
      }
    }

    /// <summary>
    /// Uses the same layout as AddAiRangesInfo, including range nodes added as siblings of the
    /// count node; only the label's capitalisation differs.
    /// </summary>
    private void AddAoRangesInfo(TreeNode parentTreeNode, ref GalletecDriver.ADQAOModuleInfo galletecAoModuleInfo)
    {
      TreeNode rangeTreeNode = new TreeNode(String.Format("Number of ranges: {0}",
                                                          galletecAoModuleInfo.NumberOfRanges));
      parentTreeNode.Nodes.Add(rangeTreeNode);

      for (int rangeIndex = 0; rangeIndex < galletecAoModuleInfo.NumberOfRanges; rangeIndex++) 
      {
        GalletecDriver.ADQAORange aoRangeInfo = galletecAoModuleInfo.Ranges[rangeIndex];

        AddRangeInfo(parentTreeNode, rangeIndex, aoRangeInfo.DigitalMin, aoRangeInfo.DigitalMax, aoRangeInfo.PhysicalUnit, aoRangeInfo.PhysicalMin, aoRangeInfo.PhysicalMax);
      }
    }

    /// <summary>
    /// Builds one "Range n" node with unit, physical span, digital span and the resolution per
    /// digital step. Both analog directions call it, so the node layout stays identical.
    /// </summary>
    private static void AddRangeInfo(
      TreeNode parentTreeNode,
      int rangeIndex,
      uint digitalMin,
      uint digitalMax,
      uint physicalUnit,
      double physicalMin,
      double physicalMax)
    {
      TreeNode rangeIndexNode = new TreeNode(String.Format("Range {0}", rangeIndex));
      parentTreeNode.Nodes.Add(rangeIndexNode);

      string physicalUnitName = GalletecCommon.GetPhysicalUnitName(physicalUnit);
      TreeNode infoTreeNode = new TreeNode(String.Format("Physical unit: {0}", physicalUnitName));
      rangeIndexNode.Nodes.Add(infoTreeNode);

      // The minimum is shown with up to six decimals and the maximum with up to seven, for example
      // "-10 ... 10 Volt".
      infoTreeNode = new TreeNode(String.Format("Physical range: {0:0.######} ... {1:0.#######} {2}",
                                                physicalMin,
                                                physicalMax,
                                                physicalUnitName));
      rangeIndexNode.Nodes.Add(infoTreeNode);

      // The format reuses both arguments in hex, for example "0 ... 65535, hex 0x0 ... 0xFFFF".
      infoTreeNode = new TreeNode(String.Format("Digital range: {0} ... {1}, hex 0x{0:X} ... 0x{1:X}",
                                                    digitalMin,
                                                    digitalMax));
      rangeIndexNode.Nodes.Add(infoTreeNode);

      // The uint difference is computed first and then converted to double for the division. For
      // example, (10 − (−10)) / (65535 − 0) = 20/65535, about 0.000305 V per step, which stays
      // below 1000 and gets no prefix.
      double resolution = (physicalMax - physicalMin) / (digitalMax - digitalMin);
      infoTreeNode = new TreeNode("Physical resolution: " + GalletecCommon.FormatDoubleValue(resolution, GalletecCommon.GetPhysicalUnitSymbol(physicalUnit)));
      rangeIndexNode.Nodes.Add(infoTreeNode);
    }

    /// <summary>
    /// I2C modules show general info, transfer rate, 7-bit and 10-bit address support, and optional
    /// interrupt info. If galletecGetModuleInfo fails, nothing is added.
    /// </summary>
    private void GetI2CModuleInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      GalletecDriver.GALLETECGeneralModuleInfo generalModuleInfo = new GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETEC_GENERAL_MODULE_INFO_ALLOC_SIZE);
      GalletecDriver.ADQI2CModuleInfo i2cModuleInfo = new GalletecDriver.ADQI2CModuleInfo(GalletecDriver.GALLETEC_I2C_MODULE_INFO_ALLOC_SIZE);

      // Allocate unmanaged memory to receive specific data.
      IntPtr moduleInfoPtr = Marshal.AllocHGlobal((int)i2cModuleInfo.Size);
      Marshal.StructureToPtr(i2cModuleInfo, moduleInfoPtr, false);

      uint modulesAllocSize;
      uint galletecGetModuleInfoRetval = GalletecDriver.galletecGetModuleInfo(boardIndex,
                                                               moduleIndex,
                                                               ref generalModuleInfo,
                                                               i2cModuleInfo.Size, moduleInfoPtr, out modulesAllocSize);

      // Copy back the specific data into the structure.
      i2cModuleInfo = (GalletecDriver.ADQI2CModuleInfo)Marshal.PtrToStructure(moduleInfoPtr,
                                                                         typeof(GalletecDriver.ADQI2CModuleInfo));
      Marshal.FreeHGlobal(moduleInfoPtr);

      if (galletecGetModuleInfoRetval == 0) 
      {
        AddGeneralModuleInfo(parentTreeNode, ref generalModuleInfo);

        // For example, 400000 prints as "400000 bits-per-second (0.4 Mbits-per-second)".
        TreeNode infoTreeNode = new TreeNode(String.Format("Data transfer rate: {0}",
                                      GalletecCommon.FormatBitsPerSecond(i2cModuleInfo.SpeedBitsPerSecond)));
        parentTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Supports 7-bit addresses: {0}",
                                                  i2cModuleInfo.Supports7BitAddresses ? "Yes" : "No"));
        parentTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Supports 10-bit addresses: {0}",
                                                  i2cModuleInfo.Supports10BitAddresses ? "Yes" : "No")); 
        parentTreeNode.Nodes.Add(infoTreeNode);

        if (generalModuleInfo.IsIRQSource) 
        {
          AddInterruptInfo(boardIndex, moduleIndex, parentTreeNode);
        }
      }
    }

    /// <summary>
    /// PWM modules show base frequency and minimum divider from the copied-back structure. The
    /// maximum frequency is asked from the driver in a separate call, not derived from those two
    /// fields. If the module info call fails, nothing is added.
    /// </summary>
    private void GetPWMModuleInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      GalletecDriver.GALLETECGeneralModuleInfo generalModuleInfo = new GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETEC_GENERAL_MODULE_INFO_ALLOC_SIZE);
      GalletecDriver.ADQPWMModuleInfo pwmModuleInfo = new GalletecDriver.ADQPWMModuleInfo(GalletecDriver.GALLETEC_PWM_MODULE_INFO_ALLOC_SIZE);

      // Allocate unmanaged memory to receive specific data.
      IntPtr moduleInfoPtr = Marshal.AllocHGlobal((int)pwmModuleInfo.Size);
      Marshal.StructureToPtr(pwmModuleInfo, moduleInfoPtr, false);

      uint modulesAllocSize;
      uint galletecGetModuleInfoRetval = GalletecDriver.galletecGetModuleInfo(boardIndex,
                                                               moduleIndex,
                                                               ref generalModuleInfo,
                                                               pwmModuleInfo.Size, moduleInfoPtr, out modulesAllocSize);

      // Copy back the specific data into the structure.
      pwmModuleInfo = (GalletecDriver.ADQPWMModuleInfo)Marshal.PtrToStructure(moduleInfoPtr,
                                                                         typeof(GalletecDriver.ADQPWMModuleInfo));
      Marshal.FreeHGlobal(moduleInfoPtr);

      if (galletecGetModuleInfoRetval == 0) 
      {
        AddGeneralModuleInfo(parentTreeNode, ref generalModuleInfo);

        TreeNode infoTreeNode = new TreeNode(String.Format("Base frequency: {0}",
                                                           GalletecCommon.FormatDoubleValue(pwmModuleInfo.BaseFrequencyHz, "Hz")));
        parentTreeNode.Nodes.Add(infoTreeNode);

        infoTreeNode = new TreeNode(String.Format("Minimum divider: {0}",
                                                  pwmModuleInfo.MinimumDivider));
        parentTreeNode.Nodes.Add(infoTreeNode);

        AddPWMMaximumFrequency(boardIndex, moduleIndex, parentTreeNode);

        if (generalModuleInfo.IsIRQSource) 
        {
          AddInterruptInfo(boardIndex, moduleIndex, parentTreeNode);
        }
      }
    }

    private void AddPWMMaximumFrequency(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      double maxFrequency;
      uint retval = GalletecDriver.galletecPWMGetMaximumFrequency(boardIndex, moduleIndex, out maxFrequency);
      if (retval == 0) 
      {
        TreeNode infoTreeNode = new TreeNode(String.Format("Max frequency: {0}",
                                                            GalletecCommon.FormatDoubleValue(maxFrequency, "Hz")));
        parentTreeNode.Nodes.Add(infoTreeNode);
      } else {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecPWMGetMaximumFrequency", retval);
      }
    }

    /// <summary>
    /// FIN modules have no type-specific fields here, so only the general module info is shown.
    /// </summary>
    private void GetFINModuleInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      GetGeneralModuleInfo(boardIndex, moduleIndex, parentTreeNode);
    }

    /// <summary>
    /// I2SO modules likewise show only the general module info.
    /// </summary>
    private void GetI2SOModuleInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode) 
    {
      GetGeneralModuleInfo(boardIndex, moduleIndex, parentTreeNode);
    }

    /// <summary>
    /// Passes a zero size and a null pointer because no type-specific structure is read. A failure
    /// puts an error node under the module.
    /// </summary>
    private void GetGeneralModuleInfo(uint boardIndex, uint moduleIndex, TreeNode parentTreeNode)
    {
      GalletecDriver.GALLETECGeneralModuleInfo generalModuleInfo = new GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETEC_GENERAL_MODULE_INFO_ALLOC_SIZE);

      uint modulesAllocSize;
      uint galletecGetModuleInfoRetval = GalletecDriver.galletecGetModuleInfo(boardIndex,
                                                               moduleIndex,
                                                               ref generalModuleInfo,
                                                               0, IntPtr.Zero, out modulesAllocSize);
      if (galletecGetModuleInfoRetval == 0) 
      {
        AddGeneralModuleInfo(parentTreeNode, ref generalModuleInfo);
      } 
      else 
      {
        AddFunctionErrorTreeNode(parentTreeNode, "galletecGetModuleInfo", galletecGetModuleInfoRetval);
      }
    }

    private void AddFunctionErrorTreeNode(TreeNode parentTreeNode, string functionName, uint galletecError)
    {
      // Every driver failure below the root ends up here, so all error nodes share the text
      // produced by FormatErrorText.
      parentTreeNode.Nodes.Add(new TreeNode(FormatErrorText(functionName, galletecError)));
    }

    private string FormatErrorText(string functionName, uint galletecError)
    {
      // Prints the code in upper-case hex without padding, for example "API-function
      // galletecGetIRQInfo returned error number 0x1F".
      return String.Format("API-function {0} returned error number 0x{1:X}",
                           functionName,
                           galletecError);
    }

    private void CloseGalletecDriver()
    {
      if (_galletecOpenError == 0) 
      {
        GalletecDriver.galletecClose();
        _galletecOpenError = GalletecCommon.NotOpen;
        return;
      }
    }

    private void BtnClose_Click(object sender, EventArgs e)
    {
      // Closing raises FormClosing, which releases the driver if it is still open.
      Close();
    }

    private void FormMain_FormClosing(object sender, FormClosingEventArgs e)
    {
      // FormClosing runs on every path that closes the form, so galletecClose still happens when
      // FormMain_Shown did not reach its own close.
      CloseGalletecDriver();
    }

    private void BtnInfo_Click(object sender, EventArgs e)
    {
      AboutBox aboutBox = new AboutBox();
      // The about box is shown modally, so the main form waits until it is dismissed.
      aboutBox.ShowDialog();
    }

    private void CopyToolStripMenuItem_Click(object sender, EventArgs e)
    {
      // Copy acts only on the selected node's own text, not on its children; with no selection
      // nothing happens.
      if (tvInfo.SelectedNode == null) 
      {
        return;
      }

      Clipboard.SetText(tvInfo.SelectedNode.Text);
    }

    private void TvInfo_MouseUp(object sender, MouseEventArgs e)
    {
      // Only the right button opens the menu; left clicks keep the tree's normal behaviour.
      if (e.Button != MouseButtons.Right) 
      {
        return;
      }

      TreeNode selectedTreeNode = tvInfo.GetNodeAt(e.X, e.Y);
      if (selectedTreeNode == null) 
      {
        // A right-click on empty space neither changes the selection nor shows the menu.
        return;
      }
      // The node under the pointer is selected first, so the Copy handler reads the node that was
      // right-clicked.
      tvInfo.SelectedNode = selectedTreeNode;

      // The menu is opened here by hand at the pointer position in the tree's client coordinates;
      // the designer does not attach it to the tree.
      contextMenuStrip1.Show(tvInfo, new System.Drawing.Point(e.X, e.Y));
    }
  }
}
