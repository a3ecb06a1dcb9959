/*
 * Edits the phase, frequency and amplitude settings of one output signal through text fields bound
 * to a view. Each text setter stores the text, parses it with InputValidation into the matching
 * numeric field, and records or clears a message in _errorInfo. That dictionary drives both
 * data-error validation and IsGeneratorInputValid. Phase is entered in degrees and kept as a
 * fraction of a period, and amplitudes are checked against the range of the SignalSettings passed
 * in. ApplySignalGenerator copies the current numbers into a new SignalSettings and hands it, with
 * the selected generator, to a WaveForm, but only while the signal is enabled.
 */
using System.Collections.Generic;
using System.ComponentModel;
using WriteBufferAO.Models;
using WriteBufferAO.Utility;

namespace WriteBufferAO.ViewModels
{
    /// <summary>
    /// Display name and initial enabled state of a signal; SignalViewModel reads them only at
    /// construction and for SignalName.
    /// </summary>
    public class SignalViewModelSettings
    {
        public string SignalName { get; set; }
        public bool IsEnabled { get; set; }
    }

    public class SignalViewModel : INotifyPropertyChanged, IDataErrorInfo
    {
        /// <summary>
        /// Shows up to three decimals without trailing zeros: 2.5 shows as "2.5", 1.23456 as
        /// "1.235", and a phase of 90.0 degrees as "90".
        /// </summary>
        private readonly string _fmtStr = "{0:0.###}";

        private readonly SignalViewModelSettings _signalViewModelSettings;
        /// <summary>
        /// Supplies the initial values and the physical range used to check amplitudes. This class
        /// never writes to it; ApplySignalGenerator builds a separate settings object instead.
        /// </summary>
        private readonly SignalSettings _signalSettings;
        private ISignalGenerator _selectedSignalGenerator;

        // Since these properties are bound, they are encapsulated in get/set and the PropertyChanged() handler is called.
        #region Bound Properties
        private bool _isEnabled;

        /// <summary>
        /// Messages keyed by property name; a key exists only while that property's text is
        /// invalid.
        /// </summary>
        private readonly Dictionary<string, string> _errorInfo = new Dictionary<string, string>();
        // signal properties
        // phase
        private double _phaseShift;
        private string _phaseAngleText;
        // frequency
        private double _signalBeginFrequency;
        private string _signalBeginFrequencyText;
        private double _signalEndFrequency;
        private string _signalEndFrequencyText;
        // amplitude
        private double _signalBeginAmplitudeMin;
        private string _signalBeginAmplitudeMinText;
        private double _signalBeginAmplitudeMax;
        private string _signalBeginAmplitudeMaxText;
        private double _signalEndAmplitudeMin;
        private string _signalEndAmplitudeMinText;
        private double _signalEndAmplitudeMax;
        private string _signalEndAmplitudeMaxText;
        #endregion

        public RelayCommand SetFrequencyEnd { get; private set; }
        public RelayCommand SetAmplitudeMinEnd { get; private set; }
        public RelayCommand SetAmplitudeMaxEnd { get; private set; }

        public event PropertyChangedEventHandler PropertyChanged;

        public SignalViewModel(SignalViewModelSettings signalViewModelSettings, SignalSettings signalSettings)
        {
            _signalViewModelSettings = signalViewModelSettings;
            _signalSettings = signalSettings;

            _isEnabled = _signalViewModelSettings.IsEnabled;
            _phaseShift = _signalSettings.PhaseShift;
            // Example: a stored shift of 0.25 shows as "90".
            _phaseAngleText = string.Format(_fmtStr, _phaseShift*360.0);   // conversion: fraction of a period to degrees

            _signalBeginFrequency = _signalSettings.SignalBeginFrequency;
            _signalBeginFrequencyText = string.Format(_fmtStr, _signalBeginFrequency);

            _signalEndFrequency = _signalSettings.SignalEndFrequency;
            _signalEndFrequencyText = string.Format(_fmtStr, _signalEndFrequency);

            _signalBeginAmplitudeMin = _signalSettings.SignalBeginPhysicalMin;
            _signalBeginAmplitudeMinText = string.Format(_fmtStr, _signalBeginAmplitudeMin);

            _signalBeginAmplitudeMax = _signalSettings.SignalBeginPhysicalMax;
            _signalBeginAmplitudeMaxText = string.Format(_fmtStr, _signalBeginAmplitudeMax);

            _signalEndAmplitudeMin = _signalSettings.SignalEndPhysicalMin;
            _signalEndAmplitudeMinText = string.Format(_fmtStr, _signalEndAmplitudeMin);

            _signalEndAmplitudeMax = _signalSettings.SignalEndPhysicalMax;
            _signalEndAmplitudeMaxText = string.Format(_fmtStr, _signalEndAmplitudeMax);

            InitSignalGenerators();
            InitCommands();
        }

        private void InitCommands()
        {
            SetFrequencyEnd = new RelayCommand(SetFrequencyEndExecute, CanSetFrequencyEndExecute);
            SetAmplitudeMinEnd = new RelayCommand(SetAmplitudeMinEndExecute, CanSetAmplitudeMinEndExecute);
            SetAmplitudeMaxEnd = new RelayCommand(SetAmplitudeMaxEndExecute, CanSetAmplitudeMaxEndExecute);
        }

        private bool CanSetFrequencyEndExecute(object obj)
        {
            // All three copy commands are available only while the signal is enabled.
            return _isEnabled;
        }

        private void SetFrequencyEndExecute(object obj)
        {
            // Goes through the end-frequency setter, so the copied text is parsed, validated and
            // announced like a typed entry.
            SignalEndFrequencyText = _signalBeginFrequencyText;
        }

        private bool CanSetAmplitudeMinEndExecute(object obj)
        {
            return _isEnabled;
        }

        private void SetAmplitudeMinEndExecute(object obj)
        {
            // Copies the begin text to the end field through the setter, so the value is checked
            // again against the range.
            SignalEndAmplitudeMinText = _signalBeginAmplitudeMinText;
        }

        private bool CanSetAmplitudeMaxEndExecute(object obj)
        {
            return _isEnabled;
        }

        private void SetAmplitudeMaxEndExecute(object obj)
        {
            SignalEndAmplitudeMaxText = _signalBeginAmplitudeMaxText;
        }

        private void InitSignalGenerators()
        {
            SignalGenerators = new List<ISignalGenerator>
            {
                new SineWaveGenerator(),
                new SquareWaveGenerator(),
                new TriangleWaveGenerator(),
                new SawtoothFallingWaveGenerator(),
                new SawtoothRisingWaveGenerator(),
                new SincWaveGenerator(),
                new SineCutWaveGenerator(),
                new SineModSquareWaveGenerator(),
                new ChargeDischargeWaveGenerator(),
                new MexicanHatWaveGenerator(),
                new MorletWaveletGenerator(),
                new ShannonWaveletGenerator(),
                new PoissonWaveletGenerator(),
                new RandomRectangleWaveGenerator(),
                new NonReturnToZeroWaveGenerator(),
                new WhiteNoiseSignalGenerator(),
                new GaussianNoiseSignalGenerator()

            };
            // The first entry in the list is the default selection.
            _selectedSignalGenerator = SignalGenerators[0];
        }
        public List<ISignalGenerator> SignalGenerators { get; private set; }
        public ISignalGenerator SelectedSignalGenerator
        {
            get { return _selectedSignalGenerator; }
            set
            {
                if (_selectedSignalGenerator != value)
                {
                    _selectedSignalGenerator = value;
                    RaisePropertyChanged(nameof(SelectedSignalGenerator));
                }
            }
        }


        internal void ApplySignalGenerator(WaveForm waveForm)
        {
            // A disabled signal leaves the waveform untouched.
            if (_isEnabled)
            {
                // A fresh settings object built from the edited numbers. The range still comes
                // from the settings given at construction, and _signalSettings itself is not
                // changed.
                var tmpSignalSettings = new SignalSettings
                {
                    PhaseShift = _phaseShift,
                    SignalBeginFrequency = _signalBeginFrequency,
                    SignalBeginPhysicalMin = _signalBeginAmplitudeMin,
                    SignalBeginPhysicalMax = _signalBeginAmplitudeMax,
                    SignalEndFrequency = _signalEndFrequency,
                    SignalEndPhysicalMin = _signalEndAmplitudeMin,
                    SignalEndPhysicalMax = _signalEndAmplitudeMax,
                    RangePhysicalMin = _signalSettings.RangePhysicalMin,
                    RangePhysicalMax = _signalSettings.RangePhysicalMax
                };
                waveForm.ApplySignalGenerator(_selectedSignalGenerator, tmpSignalSettings);
            }
        }

        public bool IsEnabled
        {
            get { return _isEnabled; }
            set
            {
                if (_isEnabled != value)
                {
                    _isEnabled = value;
                    RaisePropertyChanged(nameof(IsEnabled));
                }
            }
        }

        public string SignalName
        {
            get { return _signalViewModelSettings.SignalName; }
        }

        public string PhaseAngleText
        {
            get { return _phaseAngleText; }
            set
            {
                if (_phaseAngleText != value)
                {
                    _phaseAngleText = value;

                    // Checked against 0 to 360. _phaseShift changes only when no message comes
                    // back, so a rejected entry keeps the last accepted shift; an accepted 90
                    // becomes 0.25.
                    string msg = InputValidation.ValidateValueIsWithinRange(_phaseAngleText, 0.0, 360.0, out double phaseAngle);
                    if (string.IsNullOrEmpty(msg)) _phaseShift = phaseAngle/360.0;  // convert to fraction of a period
                    UpdateErrorInfo(nameof(PhaseAngleText), msg);

                    RaisePropertyChanged(nameof(PhaseAngleText));
                    RaisePropertyChanged(nameof(IsGeneratorInputValid));
                }
            }
        }

        public string SignalBeginFrequencyText
        {
            get { return _signalBeginFrequencyText; }
            set
            {
                if (_signalBeginFrequencyText != value)
                {
                    _signalBeginFrequencyText = value;

                    // The numeric field is the out argument, so it takes the validator's output
                    // even when the text is rejected. Unlike the phase, no last valid value is
                    // kept.
                    string msg = InputValidation.ValidateValueIsPositive(_signalBeginFrequencyText, out _signalBeginFrequency);
                    UpdateErrorInfo(nameof(SignalBeginFrequencyText), msg);

                    RaisePropertyChanged(nameof(SignalBeginFrequencyText));
                    // Every text setter announces validity again, since any of them can add or
                    // clear an error.
                    RaisePropertyChanged(nameof(IsGeneratorInputValid));
                }
            }
        }

        public string SignalEndFrequencyText
        {
            get { return _signalEndFrequencyText; }
            set
            {
                if (_signalEndFrequencyText != value)
                {
                    _signalEndFrequencyText = value;

                    string msg = InputValidation.ValidateValueIsPositive(_signalEndFrequencyText, out _signalEndFrequency);
                    UpdateErrorInfo(nameof(SignalEndFrequencyText), msg);

                    RaisePropertyChanged(nameof(SignalEndFrequencyText));
                    RaisePropertyChanged(nameof(IsGeneratorInputValid));
                }
            }
        }

        public string SignalBeginAmplitudeMinText
        {
            get { return _signalBeginAmplitudeMinText; }
            set
            {
                if (_signalBeginAmplitudeMinText != value)
                {
                    _signalBeginAmplitudeMinText = value;

                    // Each amplitude is checked on its own against the range from the
                    // construction-time settings; no check here relates a minimum to its maximum.
                    string msg = InputValidation.ValidateValueIsWithinRange(_signalBeginAmplitudeMinText, _signalSettings.RangePhysicalMin, _signalSettings.RangePhysicalMax, out _signalBeginAmplitudeMin);
                    UpdateErrorInfo(nameof(SignalBeginAmplitudeMinText), msg);

                    RaisePropertyChanged(nameof(SignalBeginAmplitudeMinText));
                    RaisePropertyChanged(nameof(IsGeneratorInputValid));
                }
            }
        }

        public string SignalBeginAmplitudeMaxText
        {
            get { return _signalBeginAmplitudeMaxText; }
            set
            {
                if (_signalBeginAmplitudeMaxText != value)
                {
                    _signalBeginAmplitudeMaxText = value;

                    string msg = InputValidation.ValidateValueIsWithinRange(_signalBeginAmplitudeMaxText, _signalSettings.RangePhysicalMin, _signalSettings.RangePhysicalMax, out _signalBeginAmplitudeMax);
                    UpdateErrorInfo(nameof(SignalBeginAmplitudeMaxText), msg);

                    RaisePropertyChanged(nameof(SignalBeginAmplitudeMaxText));
                    RaisePropertyChanged(nameof(IsGeneratorInputValid));
                }
            }
        }

        public string SignalEndAmplitudeMinText
        {
            get { return _signalEndAmplitudeMinText; }
            set
            {
                if (_signalEndAmplitudeMinText != value)
                {
                    _signalEndAmplitudeMinText = value;

                    string msg = InputValidation.ValidateValueIsWithinRange(_signalEndAmplitudeMinText, _signalSettings.RangePhysicalMin, _signalSettings.RangePhysicalMax, out _signalEndAmplitudeMin);
                    UpdateErrorInfo(nameof(SignalEndAmplitudeMinText), msg);

                    RaisePropertyChanged(nameof(SignalEndAmplitudeMinText));
                    RaisePropertyChanged(nameof(IsGeneratorInputValid));
                }
            }
        }

        public string SignalEndAmplitudeMaxText
        {
            get { return _signalEndAmplitudeMaxText; }
            set
            {
                if (_signalEndAmplitudeMaxText != value)
                {
                    _signalEndAmplitudeMaxText = value;

                    string msg = InputValidation.ValidateValueIsWithinRange(_signalEndAmplitudeMaxText, _signalSettings.RangePhysicalMin, _signalSettings.RangePhysicalMax, out _signalEndAmplitudeMax);
                    UpdateErrorInfo(nameof(SignalEndAmplitudeMaxText), msg);

                    RaisePropertyChanged(nameof(SignalEndAmplitudeMaxText));
                    RaisePropertyChanged(nameof(IsGeneratorInputValid));
                }
            }
        }

        /// <summary>
        /// A non-empty message is stored under the property name. An empty or null message removes
        /// the entry, which clears that field's error.
        /// </summary>
        private void UpdateErrorInfo(string propertyName, string msg)
        {
            if (!string.IsNullOrEmpty(msg))
            {
                _errorInfo.AddOrUpdate(propertyName, msg);
            }
            else
            {
                _errorInfo.Remove(propertyName);
            }
        }

        public bool IsGeneratorInputValid
        {
            // Only the error count matters here; whether the signal is enabled is not considered.
            get { return _errorInfo.Count == 0; }
        }

        public string Error
        {
            // Returns a fixed label rather than a summary of the per-property messages.
            get { return nameof(SignalViewModel) + "." + nameof(Error); }
        }

        /// <summary>
        /// Queried per bound property by data-error validation; null means that property has no
        /// error.
        /// </summary>
        public string this[string propertyName]
        {
            get
            {
                if (_errorInfo.ContainsKey(propertyName))
                {
                    return _errorInfo[propertyName];
                }
                return null;
            }
        }

        private void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
