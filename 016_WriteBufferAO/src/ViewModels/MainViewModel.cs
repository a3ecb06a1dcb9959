/*
 * Drives the main window. It locates boards, builds one module view model per analog output module
 * of the selected board, and collects info text. Info messages and InfoText changes from the
 * locator are appended to InfoText. Module status messages add modules to _runningModules and
 * remove them, and IsBoardIdle flips only when that list turns empty or non-empty. Closing stops
 * every module before the window closes.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows;
using System.Windows.Media;
using WriteBufferAO.Messaging;
using WriteBufferAO.Models;
using WriteBufferAO.Utility;

namespace WriteBufferAO.ViewModels
{
    public class MainViewModel : INotifyPropertyChanged
    {
        private readonly BoardLocator _boardLocator;
        private readonly DialogService _dialogService;
        /// <summary>
        /// Modules reported as running. A module reported as running twice appears twice, and
        /// List.Remove drops one entry per idle report.
        /// </summary>
        private readonly List<AoModuleViewModel> _runningModules;
        private bool _isBoardIdle;

        public ObservableCollection<AoModuleViewModel> AoModuleViewModels { get; } = new ObservableCollection<AoModuleViewModel>();

        public RelayCommand CloseCommand { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        public string InfoText { get; private set; } = string.Empty;

        public MainViewModel()
        {
            _isBoardIdle = true;
            _dialogService = new DialogService();
            _runningModules = new List<AoModuleViewModel>();

            InitCommands();
            InitMessages();

            // This handler receives the locator's property changes. The locator is created after
            // _dialogService because selecting a board below builds module view models that take
            // that service.
            _boardLocator = new BoardLocator(MainViewModel_PropertyChanged);
            _boardLocator.InitBoardLocator();

            // A board is preselected only when exactly one is found; otherwise the selection stays
            // null for the user to choose.
            if (_boardLocator.GalletecAoBoards.Count == 1)
            {
                SelectedBoard = _boardLocator.GalletecAoBoards[0];
            }
        }

        private void InitCommands()
        {
            CloseCommand = new RelayCommand(CloseApplication, CanCloseApplication);
        }

        private void InitMessages()
        {
            Messenger.Default.Register<InfoMessage>(this, OnInfoMessageReceived, GalletecCommon.MessengerContextInfo);
            Messenger.Default.Register<ModuleStatusMessage>(this, OnModuleStatusMessageReceived, GalletecCommon.MessengerContextStatus);
        }

        private void OnInfoMessageReceived(InfoMessage obj)
        {
            AppendInfoText(obj.InfoText);
        }

        private void OnModuleStatusMessageReceived(ModuleStatusMessage obj)
        {
            // An idle report for a module that is not in the list removes nothing, and an empty
            // list keeps the board idle.
            if (obj.IsIdle)
            {
                _runningModules.Remove(obj.ModuleViewModel);
                if (_runningModules.Count == 0)
                {
                    IsBoardIdle = true;
                }
            }
            else
            {
                // The board turns busy only with the first running module; later modules just join
                // the list.
                if (_runningModules.Count == 0)
                {
                    IsBoardIdle = false;
                }
                _runningModules.Add(obj.ModuleViewModel);
            }
        }

        private void StopRunningModules()
        {
            foreach (var module in AoModuleViewModels)
            {
                module.StopModule();
            }
        }

        public bool IsBoardIdle
        {
            get { return _isBoardIdle; }
            set
            {
                if (_isBoardIdle != value)
                {
                    _isBoardIdle = value;
                    NotifyPropertyChanged(nameof(IsBoardIdle));
                }
            }
        }

        public List<GalletecAoBoard> GalletecAoBoards
        {
            get { return _boardLocator.GalletecAoBoards; }
        }

        private GalletecAoBoard _selectedBoard;

        public GalletecAoBoard SelectedBoard
        {
            get { return _selectedBoard; }
            set
            {
                if (_selectedBoard != value)
                {
                    // The old module view models are dropped before the new board is stored, and a
                    // null board leaves the list empty.
                    AoModuleViewModels.Clear();
                    _selectedBoard = value;
                    if (_selectedBoard != null)
                    {
                        InitAoModuleViewModels(_selectedBoard);
                    }
                    NotifyPropertyChanged(nameof(SelectedBoard));
                }
            }
        }

        private void InitAoModuleViewModels(GalletecAoBoard aoBoard)
        {
            int index = 0;
            foreach (var module in aoBoard.AoModules)
            {
                // Background colours cycle by module position. With four colours, the fifth module
                // (index 4) reuses the first.
                Brush backColor = GalletecCommon.BackgroundColors[index % GalletecCommon.BackgroundColors.Length];
                var moduleViewModel = new AoModuleViewModel(module, backColor, _dialogService);
                AoModuleViewModels.Add(moduleViewModel);
                index++;
            }
        }

        private void AppendInfoText(string text)
        {
            // A line break goes only between entries, so the text never starts with an empty line.
            if (InfoText != string.Empty)
            {
                InfoText += Environment.NewLine;
            }
            InfoText += text;
            // InfoText's auto-property setter raises no notification, so the change is announced
            // here.
            NotifyPropertyChanged(nameof(InfoText));
        }

        private void NotifyPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        private void CloseApplication(object obj)
        {
            // Modules are stopped first so that none keeps running once the window closes.
            StopRunningModules();
            Application.Current.MainWindow.Close();
        }

        /// <summary>
        /// Called once the window has closed: stops what still runs and closes the driver.
        /// </summary>
        public void OnWindowClosed()
        {
            StopRunningModules();
            _boardLocator.CloseGalletecDriver();
        }

        private bool CanCloseApplication(object obj)
        {
            return true;
        }

        private void MainViewModel_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // NOTIFICATION_CHAIN: change the properties in the MainViewModel so it notifies PropertyChanged.
            if (e.PropertyName == "DesiredOutputFrequency")
            {
                NotifyPropertyChanged("DesiredOutputFrequency");
            }
            else if (e.PropertyName == "ActualOutputFrequency")
            {
                NotifyPropertyChanged("ActualOutputFrequency");
            }
            //go directly to inner board locator for BoardLocator
            else if (e.PropertyName == nameof(BoardLocator.InfoText))
            {
                // Reads the locator's current InfoText and appends it as a new entry.
                AppendInfoText(_boardLocator.InfoText);
            }
        }
    }
}
