/*
 * Drives one analog output module from the UI. Either three periodic signal rows or a CSV value
 * list supply physical values. StartExecute sets the sample rate, then sizes and builds the
 * waveform at the rate the module actually accepted, clamps and converts it to digital values, and
 * writes them. A 200 ms DispatcherTimer then polls the module until it reports not running, and
 * StopModule forces an immediate check. The _isIdle flag is the shared state: it gates both
 * commands and changes only in StartExecute and CheckModuleStatus, while _errorInfo holds
 * text-input errors, serves IDataErrorInfo and blocks Start while it has any entry.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows.Media;
using System.Windows.Threading;
using WriteBufferAO.Messaging;
using WriteBufferAO.Models;
using WriteBufferAO.Utility;

namespace WriteBufferAO.ViewModels
{
    /// <summary>
    /// View model of one AO module's panel: the signal rows or the CSV values make the waveform,
    /// which Start writes to the module as a buffer; the module's status is polled until the
    /// output ends. Busy/idle goes out as <see cref="ModuleStatusMessage"/>, the log as
    /// <see cref="InfoMessage"/>.
    /// </summary>
    public class AoModuleViewModel : INotifyPropertyChanged, IDataErrorInfo
    {
        /// <summary>
        /// The constructor makes this many signal rows, and only the first starts enabled.
        /// </summary>
        private const int NumberOfSignals = 3;

        private readonly AoModule _module;
        private readonly AoRange _range;
        private readonly WaveForm _waveForm = new WaveForm();
        private readonly DispatcherTimer _statusTimer;
        private readonly Dictionary<string, string> _errorInfo = new Dictionary<string, string>();

        private bool _isIdle = true;
        private int _selectedSourceIndex;
        private string _desiredFrequencyText = "1000";
        private double _desiredFrequency = 1000.0;
        private string _signalLengthText = "1";
        private double _signalLength = 1.0;
        private string _repeatCountText = "1";
        private uint _repeatCount = 1;

        public event PropertyChangedEventHandler PropertyChanged;

        public AoModuleViewModel(AoModule module, Brush backColor, IDialogService dialogService)
        {
            _module = module;
            // Every row limit, the clamping in StartExecute and ModuleText use only this first
            // range of the module.
            _range = module.Ranges[0];
            BackColor = backColor;

            for (int i = 1; i <= NumberOfSignals; i++)
            {
                // Each row starts at 10 Hz at both the begin and the end, spanning the whole
                // range, so its begin and end settings are equal.
                var signal = new SignalViewModel(
                    new SignalViewModelSettings { SignalName = $"Signal {i}", IsEnabled = i == 1 },
                    new SignalSettings
                    {
                        SignalBeginFrequency = 10.0,
                        SignalEndFrequency = 10.0,
                        SignalBeginPhysicalMin = _range.PhysicalMin,
                        SignalBeginPhysicalMax = _range.PhysicalMax,
                        SignalEndPhysicalMin = _range.PhysicalMin,
                        SignalEndPhysicalMax = _range.PhysicalMax,
                        RangePhysicalMin = _range.PhysicalMin,
                        RangePhysicalMax = _range.PhysicalMax
                    });
                // Rows and the CSV source report validity changes here, which requeries
                // StartCommand.
                signal.PropertyChanged += Generator_PropertyChanged;
                SignalViewModels.Add(signal);
            }
            ArbitrarySignalViewModel = new ArbitrarySignalViewModel(dialogService);
            ArbitrarySignalViewModel.PropertyChanged += Generator_PropertyChanged;

            StartCommand = new RelayCommand(StartExecute, CanStartExecute);
            // Stop is enabled only while an output runs, since StopModule returns at once when
            // idle.
            StopCommand = new RelayCommand(obj => StopModule(), obj => !_isIdle);

            // A DispatcherTimer ticks on the UI thread, so CheckModuleStatus can raise
            // PropertyChanged and send messages directly. StartExecute starts it after a
            // successful write.
            _statusTimer = new DispatcherTimer { Interval = TimeSpan.FromMilliseconds(200) };
            _statusTimer.Tick += (sender, e) => CheckModuleStatus();
        }

        public RelayCommand StartCommand { get; }
        public RelayCommand StopCommand { get; }

        public ObservableCollection<SignalViewModel> SignalViewModels { get; } = new ObservableCollection<SignalViewModel>();
        public ArbitrarySignalViewModel ArbitrarySignalViewModel { get; }

        public Brush BackColor { get; }

        public string Name => $"Board {_module.BoardIndex} Module {_module.ModuleIndex}";

        public string ModuleText => $"{Name}: {_module.ModuleDescription}, range {_range.RangeText}, " +
                                    $"up to {_module.MaximumFrequency:0.###} Hz, buffer {_module.BufferSize} values";

        /// <summary>
        /// 0: the periodic signal rows make the waveform, 1: the CSV values.
        /// </summary>
        public int SelectedSourceIndex
        {
            get { return _selectedSourceIndex; }
            set
            {
                _selectedSourceIndex = value;
                RaisePropertyChanged(nameof(SelectedSourceIndex));
                // Switching the source changes which validity CanStartExecute checks, so Start is
                // requeried.
                StartCommand.RaiseCanExecuteChanged();
            }
        }

        public string DesiredFrequencyText
        {
            get { return _desiredFrequencyText; }
            set
            {
                _desiredFrequencyText = value;
                // The validator returns an empty message for a positive value and sets the parsed
                // number. While the text is invalid, the error entry keeps Start disabled, so the
                // parsed field is never used.
                UpdateErrorInfo(nameof(DesiredFrequencyText), InputValidation.ValidateValueIsPositive(value, out _desiredFrequency));
            }
        }

        /// <summary>
        /// The value stays empty until the module reports a positive actual rate, which
        /// StartExecute refreshes after SetFrequency.
        /// </summary>
        public string ActualFrequencyText => _module.ActualFrequency > 0.0 ? $"{_module.ActualFrequency:0.###} Hz" : string.Empty;

        /// <summary>
        /// Length of the periodic waveform in seconds; at the actual rate it gives the number of values.
        /// </summary>
        public string SignalLengthText
        {
            get { return _signalLengthText; }
            set
            {
                _signalLengthText = value;
                UpdateErrorInfo(nameof(SignalLengthText), InputValidation.ValidateValueIsPositive(value, out _signalLength));
            }
        }

        /// <summary>
        /// How often the buffer is output; 0 repeats it until Stop.
        /// </summary>
        public string RepeatCountText
        {
            get { return _repeatCountText; }
            set
            {
                _repeatCountText = value;
                // uint.TryParse rejects negative and fractional text and then sets _repeatCount to
                // 0. That value would mean "until Stop", but the error entry it causes keeps Start
                // disabled.
                UpdateErrorInfo(nameof(RepeatCountText), uint.TryParse(value, out _repeatCount) ? string.Empty : "Enter a whole number, 0 = until Stop");
            }
        }

        public bool IsIdle
        {
            get { return _isIdle; }
            private set
            {
                _isIdle = value;
                RaisePropertyChanged(nameof(IsIdle));
                RaisePropertyChanged(nameof(StatusText));
                // Both commands depend on _isIdle, so both are requeried on every change.
                StartCommand.RaiseCanExecuteChanged();
                StopCommand.RaiseCanExecuteChanged();
            }
        }

        public string StatusText => _isIdle ? "Idle" : "Output running";

        private bool CanStartExecute(object obj)
        {
            // Only the selected source's validity counts; invalid rows do not block a CSV output.
            bool sourceValid = _selectedSourceIndex == 1
                ? ArbitrarySignalViewModel.IsGeneratorInputValid
                : SignalViewModels.All(s => s.IsGeneratorInputValid);
            // Start needs all three: no output running, no text-input error, and a valid source.
            return _isIdle && _errorInfo.Count == 0 && sourceValid;
        }

        /// <summary>
        /// Sets the rate, builds the waveform at the actual rate, converts it to digital values
        /// within the range and writes them with the repeat count; then polls the status.
        /// </summary>
        private void StartExecute(object obj)
        {
            // The rate is set first because the periodic value count depends on the rate the
            // module really accepted. The actual rate is shown even when this call fails.
            uint rc = _module.SetFrequency(_desiredFrequency);
            RaisePropertyChanged(nameof(ActualFrequencyText));
            if (rc != 0)
            {
                SendInfo(FunctionErrorText("galletecSetFrequency", rc));
                return;
            }

            bool arbitrary = _selectedSourceIndex == 1;
            // Periodic example: 1 s at an actual 1000 Hz gives 1000 values, and 0.5 s at 999 Hz
            // gives Math.Round(499.5) = 500 (round half to even). CSV sources use their own value
            // count, and the signal length is ignored.
            double count = arbitrary ? ArbitrarySignalViewModel.ArbitraryValues.Count : Math.Round(_signalLength * _module.ActualFrequency);
            // Zero values or more than the buffer holds end Start before anything is written.
            if (count < 1 || count > _module.BufferSize)
            {
                SendInfo($"{Name}: the waveform has {count} values; the buffer holds 1 to {_module.BufferSize}");
                return;
            }

            double[] values = arbitrary ? ArbitrarySignalViewModel.ArbitraryValues.ToArray() : BuildWaveForm((uint)count);
            // Each value is clamped into the range before conversion, e.g. 12 in a -10..10 range
            // is written as the digital value of 10.
            uint[] digitalValues = values
                .Select(v => _range.PhysicalToDigital(Math.Max(_range.PhysicalMin, Math.Min(_range.PhysicalMax, v))))
                .ToArray();

            rc = _module.WriteBuffer(digitalValues, _repeatCount);
            if (rc != 0)
            {
                SendInfo(FunctionErrorText("galletecWriteBuffer", rc));
                return;
            }

            // The busy state, the status message and the timer start are reached only after a
            // successful write.
            IsIdle = false;
            Messenger.Default.Send(new ModuleStatusMessage(this, false), GalletecCommon.MessengerContextStatus);
            SendInfo($"{Name}: writing {digitalValues.Length} values at {_module.ActualFrequency:0.###} Hz, repeat {_repeatCount}");
            _statusTimer.Start();
        }

        private double[] BuildWaveForm(uint numberOfValues)
        {
            // The waveform is initialised at the actual rate and length, and then every row,
            // enabled or not, gets the chance to apply itself to it.
            _waveForm.InitWaveForm(_module.ActualFrequency, _signalLength, numberOfValues);
            foreach (var signal in SignalViewModels)
            {
                signal.ApplySignalGenerator(_waveForm);
            }
            return _waveForm.Values;
        }

        /// <summary>
        /// Ends a running output; does nothing while idle.
        /// </summary>
        public void StopModule()
        {
            if (_isIdle)
                return;
            // A failed Stop is only logged. The status check below then decides whether the output
            // has ended.
            uint rc = _module.Stop();
            if (rc != 0)
            {
                SendInfo(FunctionErrorText("galletecStop", rc));
            }
            // Checking now shows idle without waiting for the next tick. If the module still runs,
            // the timer keeps polling.
            CheckModuleStatus();
        }

        private void CheckModuleStatus()
        {
            uint rc = _module.GetStatus(out bool running);
            // The output is treated as ended when the module reports not running and also when the
            // status call fails.
            if (rc == 0 && running)
                return;
            if (rc != 0)
            {
                SendInfo(FunctionErrorText("galletecWriteContinuousStatus", rc));
            }

            _statusTimer.Stop();
            IsIdle = true;
            Messenger.Default.Send(new ModuleStatusMessage(this, true), GalletecCommon.MessengerContextStatus);
            SendInfo($"{Name}: output ended");
        }

        private void Generator_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only validity changes matter; other row or CSV property changes leave Start alone.
            if (e.PropertyName == nameof(SignalViewModel.IsGeneratorInputValid))
            {
                StartCommand.RaiseCanExecuteChanged();
            }
        }

        private string FunctionErrorText(string functionName, uint galletecError)
        {
            // The error is shown in hex, e.g. 26 becomes "0x1A".
            return $"{Name}: function {functionName} returned error number 0x{galletecError:X}";
        }

        private static void SendInfo(string text)
        {
            Messenger.Default.Send(new InfoMessage(text), GalletecCommon.MessengerContextInfo);
        }

        private void UpdateErrorInfo(string propertyName, string msg)
        {
            // An empty or null message clears the property's error; otherwise it adds or replaces
            // the entry.
            if (string.IsNullOrEmpty(msg))
                _errorInfo.Remove(propertyName);
            else
                _errorInfo.AddOrUpdate(propertyName, msg);
            // Raising the property makes the binding read the indexer again, so the error display
            // updates.
            RaisePropertyChanged(propertyName);
            StartCommand.RaiseCanExecuteChanged();
        }

        public string Error => nameof(AoModuleViewModel) + "." + nameof(Error);

        /// <summary>
        /// A property without an entry gives null, which WPF treats as valid.
        /// </summary>
        public string this[string propertyName] => _errorInfo.TryGetValue(propertyName, out string msg) ? msg : null;

        private void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
