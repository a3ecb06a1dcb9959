/*
 * Opens the driver and scans every board and module index, asking the driver for board info, the
 * module count and each module's type, and keeps only boards with at least one analog-output
 * module. Each such module is built from general and AO info that the driver writes into unmanaged
 * memory. Failures do not throw: each failing call sets InfoText, which raises PropertyChanged for
 * the handler given to the constructor. Call InitBoardLocator before reading GalletecAoBoards, and
 * CloseGalletecDriver when done.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using CYNOTEC.Boards;

namespace WriteBufferAO.Models
{
    /// <summary>
    /// Opens the driver and finds the boards with AO modules. What goes wrong is told through
    /// <see cref="InfoText"/>.
    /// </summary>
    public class BoardLocator : INotifyPropertyChanged
    {
        /// <summary>
        /// Set only after galletecOpen succeeds, so galletecClose is called only for an opened
        /// driver, and at most once.
        /// </summary>
        private bool _isOpen;
        private string _infoText = string.Empty;

        public event PropertyChangedEventHandler PropertyChanged;

        /// <param name="propertyChangedHandler">Hears the locator's changes (its InfoText).</param>
        public BoardLocator(PropertyChangedEventHandler propertyChangedHandler)
        {
            // Subscribing in the constructor, before InitBoardLocator runs, lets the handler hear
            // every InfoText change from the first one.
            PropertyChanged += propertyChangedHandler;
        }

        /// <summary>
        /// The boards with AO modules; empty when the driver does not open or none is found.
        /// </summary>
        public List<GalletecAoBoard> GalletecAoBoards { get; } = new List<GalletecAoBoard>();

        public string InfoText
        {
            get { return _infoText; }
            private set
            {
                _infoText = value;
                // Raised on every set, even when the text is unchanged.
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(InfoText)));
            }
        }

        public void InitBoardLocator()
        {
            try
            {
                uint rc = GalletecDriver.galletecOpen();
                if (rc != 0)
                {
                    SetFunctionErrorInfo("galletecOpen", rc);
                    return;
                }
                _isOpen = true;
                FindAoBoards();
                // This summary replaces any message set while scanning a failing board or module;
                // for example, one good board gives "Boards with AO modules found: 1".
                InfoText = GalletecAoBoards.Count == 0 ? "No AO modules found." : $"Boards with AO modules found: {GalletecAoBoards.Count}";
            }
            catch (DllNotFoundException e)
            {
                // Thrown when the driver library cannot be loaded on the first call; _isOpen stays
                // false, so CloseGalletecDriver then does nothing.
                InfoText = "The device driver is not properly installed." + Environment.NewLine + e.Message;
            }
        }

        /// <summary>
        /// Closes the driver if <see cref="InitBoardLocator"/> opened it; a second call does nothing.
        /// </summary>
        public void CloseGalletecDriver()
        {
            if (_isOpen)
            {
                _isOpen = false;
                GalletecDriver.galletecClose();
            }
        }

        private void FindAoBoards()
        {
            uint numberOfBoards = 0;
            // If counting fails, GalletecAoBoards stays empty.
            uint rc = GalletecDriver.galletecGetNumberOfBoards(ref numberOfBoards);
            if (rc != 0)
            {
                SetFunctionErrorInfo("galletecGetNumberOfBoards", rc);
                return;
            }

            for (uint boardIndex = 0; boardIndex < numberOfBoards; boardIndex++)
            {
                var boardInfo = new GalletecDriver.GALLETECBoardInfo(GalletecDriver.GALLETECBoardInfo_ID);
                uint numberOfModules = 0;
                rc = GalletecDriver.galletecGetBoardInfo(boardIndex, ref boardInfo);
                // The module count is asked only if the board info call succeeded; either failure
                // skips just this board, and the loop goes on with the next.
                if (rc == 0)
                    rc = GalletecDriver.galletecGetNumberOfModules(boardIndex, ref numberOfModules);
                if (rc != 0)
                {
                    SetFunctionErrorInfo($"Board {boardIndex}: galletecGetBoardInfo/galletecGetNumberOfModules", rc);
                    continue;
                }

                var board = new GalletecAoBoard(boardIndex, boardInfo.BoardName);
                for (uint moduleIndex = 0; moduleIndex < numberOfModules; moduleIndex++)
                {
                    // A module whose type query fails, or which is not an analog output, is
                    // skipped without a message.
                    rc = GalletecDriver.galletecGetModuleType(boardIndex, moduleIndex, out uint moduleType);
                    if (rc == 0 && moduleType == GalletecDriver.GALLETEC_MODULE_TYPE_ANALOG_OUTPUT)
                    {
                        AddAoModule(board, moduleIndex);
                    }
                }
                // Boards without AO modules are left out of the list.
                if (board.AoModules.Count > 0)
                {
                    GalletecAoBoards.Add(board);
                }
            }
        }

        private void AddAoModule(GalletecAoBoard board, uint moduleIndex)
        {
            var generalInfo = new GalletecDriver.GALLETECGeneralModuleInfo(GalletecDriver.GALLETECGeneralModuleInfo_ID);
            // The array is sized to the driver's maximum so the marshalled structure has its full
            // length; AoModule reads only NumberOfRanges entries.
            var aoInfo = new GalletecDriver.ADQAOModuleInfo(GalletecDriver.ADQAOModuleInfo_ID)
            {
                Ranges = new GalletecDriver.ADQAORange[GalletecDriver.GALLETEC_MAX_AO_RANGES]
            };

            // The driver fills the AO structure in unmanaged memory, read back afterwards.
            IntPtr ptr = Marshal.AllocHGlobal((int)aoInfo.Size);
            uint rc;
            try
            {
                // Copies the prepared structure into the buffer before the call.
                Marshal.StructureToPtr(aoInfo, ptr, false);
                rc = GalletecDriver.galletecGetModuleInfo(board.BoardIndex, moduleIndex, ref generalInfo, aoInfo.Size, ptr, out uint _);
                // Read back even when the call fails; the result is then dropped at the rc check.
                aoInfo = (GalletecDriver.ADQAOModuleInfo)Marshal.PtrToStructure(ptr, typeof(GalletecDriver.ADQAOModuleInfo));
            }
            finally
            {
                // Frees the buffer even if marshalling or the driver call throws.
                Marshal.FreeHGlobal(ptr);
            }

            if (rc != 0)
            {
                SetFunctionErrorInfo($"Board {board.BoardIndex} Module {moduleIndex}: galletecGetModuleInfo", rc);
                return;
            }
            board.AoModules.Add(new AoModule(board.BoardIndex, moduleIndex, generalInfo, aoInfo));
        }

        private void SetFunctionErrorInfo(string functionName, uint galletecError)
        {
            // Shows the code in hex; for example, 255 gives "0xFF".
            InfoText = $"Function {functionName} returned error number 0x{galletecError:X}";
        }
    }
}
