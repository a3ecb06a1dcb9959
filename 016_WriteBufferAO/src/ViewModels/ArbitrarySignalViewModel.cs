/*
 * Loads one column of numbers from a CSV file as arbitrary signal values for a bound view.
 * Browsing picks a file, and ReadCsvHeadLine turns its first line into selectable column headers.
 * The read command then runs ReadCsvFile on a worker thread, which appends the chosen column's
 * values to the shared _arbitraryValues list and reports counts through Progress. IsCsvReadingIdle
 * disables both commands while a read runs, so no second read or new file touches that list.
 * Separator and start-line text are parsed on every edit, with messages kept in _errorInfo for
 * data-error validation, and failures go out as InfoMessage on the info messenger context.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.IO;
using System.Threading.Tasks;
using WriteBufferAO.Messaging;
using WriteBufferAO.Utility;

namespace WriteBufferAO.ViewModels
{
    public class ArbitrarySignalViewModel : INotifyPropertyChanged, IDataErrorInfo
    {
        /// <summary>
        /// Semicolon is the initial separator, and both the character and its text form start from
        /// it, so the bound text and the split character agree before any edit.
        /// </summary>
        private const char _defaultValueSeparator = ';';

        /// <summary>
        /// Validation messages keyed by bound property name. An entry exists only while that
        /// property's text is invalid, and the entry count feeds IsGeneratorInputValid.
        /// </summary>
        private readonly Dictionary<string, string> _errorInfo;
        private readonly IDialogService _dialogService;

        // Since these properties are bound, they are encapsulated in get/set and the PropertyChanged() handler is called.
        #region Bound Properties
        private char _valueSeparator = _defaultValueSeparator;
        /// <summary>
        /// The text is what the user edits; _valueSeparator holds the character that
        /// ValidateValueSeparator parsed from it.
        /// </summary>
        private string _valueSeparatorText = _defaultValueSeparator.ToString();

        private int _valuesStartLine = 1;
        private string _valuesStartLineText = "1";

        /// <summary>
        /// Cleared while a read runs; the CanExecute checks of both commands read it.
        /// </summary>
        private bool _isCsvReadingIdle = true;
        private string _csvFileName;
        private CsvColumnHeader _selectedCsvColumnHeader;
        private ObservableCollection<CsvColumnHeader> _csvColumnHeaders;
        /// <summary>
        /// Created once by InitArbitraryValues and then cleared and refilled in place, so any
        /// reference taken from ArbitraryValues sees each new read.
        /// </summary>
        private List<double> _arbitraryValues;
        private int _numValuesReadFromFile;
        #endregion

        public RelayCommand BrowseCsvFileCommand { get; private set; }
        public RelayCommand ReadCsvFileCommand { get; private set; }

        public event PropertyChangedEventHandler PropertyChanged;

        public ArbitrarySignalViewModel(IDialogService dialogService)
        {
            _dialogService = dialogService;
            _errorInfo = new Dictionary<string, string>();

            _csvColumnHeaders = new ObservableCollection<CsvColumnHeader>();

            InitCommands();
        }

        private void InitCommands()
        {
            BrowseCsvFileCommand = new RelayCommand(BrowseCsvFileExecute, CanBrowseCsvFileExecute);
            ReadCsvFileCommand = new RelayCommand(ReadCsvFileExecute, CanReadCsvFileExecute);
        }

        public string CsvFileName
        {
            get { return _csvFileName; }
            set
            {
                if (_csvFileName != value)
                {
                    _csvFileName = value;
                    RaisePropertyChanged(nameof(CsvFileName));

                    // Whether the read command is available depends on the file name, so the read
                    // button is re-evaluated here.
                    ReadCsvFileCommand.RaiseCanExecuteChanged();
                }
            }
        }

        private bool CanBrowseCsvFileExecute(object obj)
        {
            return _isCsvReadingIdle;
        }

        private void BrowseCsvFileExecute(object obj)
        {
            // An empty initial directory leaves the start folder to the dialog. Cancelling returns
            // an empty name, and the current file is then left untouched.
            string fileName = _dialogService.BrowseFileDialog("", "CSV Files (*.csv)|*.csv|All Files (*.*)|*.*");
            if (string.IsNullOrEmpty(fileName)) return;

            CsvFileName = fileName;

            try
            {
                // Errors opening the file or reading its header are caught here and go to the info
                // log; by this point CsvFileName already holds the new file.
                ReadCsvHeadLine(fileName);
            }
            catch (Exception ex)
            {
                Messenger.Default.Send(new InfoMessage($"Reading CSV file failed: {ex.Message}"), GalletecCommon.MessengerContextInfo);
            }
        }

        /// <summary>
        /// Resets the loaded values and the count, then turns the file's first line into column
        /// entries indexed from 0 and selects the first. Example: the header "time;ch1;ch2" with
        /// separator ';' gives entries 0 time, 1 ch1 and 2 ch2, and selects time. A rejected
        /// separator leaves _valueSeparator as the NUL character, so the header normally stays a
        /// single column.
        /// </summary>
        private void ReadCsvHeadLine(string fileName)
        {
            // Attention: this method must be called after ValueSeparatorText has been validated.
            InitArbitraryValues();
            NumValuesReadFromFile = _arbitraryValues.Count;

            _csvColumnHeaders.Clear();

            string[] columnsHeads;
            using (var sr = new StreamReader(File.OpenRead(fileName)))
            {
                // An empty file yields an empty string, which Split still turns into one empty
                // column name.
                columnsHeads = (sr.ReadLine() ?? string.Empty).Split(_valueSeparator);
            }

            for (int i = 0; i < columnsHeads.Length; i++)
            {
                _csvColumnHeaders.Add(new CsvColumnHeader(columnsHeads[i], i));
            }

            if (_csvColumnHeaders.Count > 0)
            {
                SelectedCsvColumnHeader = _csvColumnHeaders[0];
            }
        }

        public string ValueSeparatorText
        {
            get { return _valueSeparatorText; }
            set
            {
                if (_valueSeparatorText != value)
                {
                    _valueSeparatorText = value;

                    // The out argument is the field itself, so the separator is rewritten on every
                    // edit. It becomes NUL when the text is rejected.
                    string msg = ValidateValueSeparator(_valueSeparatorText, out _valueSeparator);
                    UpdateErrorInfo(nameof(ValueSeparatorText), msg);

                    RaisePropertyChanged(nameof(ValueSeparatorText));
                }
            }
        }

        public CsvColumnHeader SelectedCsvColumnHeader
        {
            get { return _selectedCsvColumnHeader; }
            set
            {
                if (_selectedCsvColumnHeader != value)
                {
                    _selectedCsvColumnHeader = value;
                    RaisePropertyChanged(nameof(SelectedCsvColumnHeader));
                }
            }
        }

        public ObservableCollection<CsvColumnHeader> CsvColumnsHeaders
        {
            get { return _csvColumnHeaders; }
            set
            {
                if (_csvColumnHeaders != value)
                {
                    _csvColumnHeaders = value;
                }
            }
        }

        public string ValuesStartLineText
        {
            get { return _valuesStartLineText; }
            set
            {
                if (_valuesStartLineText != value)
                {
                    _valuesStartLineText = value;

                    // The parsed number goes straight into _valuesStartLine. That includes 0 for
                    // empty or unparsable text, and the negative number itself when the value is
                    // below zero.
                    string msg = ValidateValueStartLine(_valuesStartLineText, out _valuesStartLine);
                    UpdateErrorInfo(nameof(ValuesStartLineText), msg);

                    RaisePropertyChanged(nameof(ValuesStartLineText));
                    // The start line takes part in the error count, so overall validity is
                    // announced again.
                    RaisePropertyChanged(nameof(IsGeneratorInputValid));
                }
            }
        }

        public List<double> ArbitraryValues
        {
            get { return _arbitraryValues; }
            set
            {
                if (_arbitraryValues != value)
                {
                    _arbitraryValues = value;
                    RaisePropertyChanged(nameof(ArbitraryValues));
                }
            }
        }

        public bool IsCsvReadingIdle
        {
            get { return _isCsvReadingIdle; }
            set
            {
                if (_isCsvReadingIdle != value)
                {
                    _isCsvReadingIdle = value;

                    RaisePropertyChanged(nameof(IsCsvReadingIdle));

                    // The CanExecute checks of both commands read this flag, so both are refreshed
                    // on every change.
                    ReadCsvFileCommand.RaiseCanExecuteChanged();
                    BrowseCsvFileCommand.RaiseCanExecuteChanged();
                }
            }
        }

        private bool CanReadCsvFileExecute(object obj)
        {
            // Reading needs a chosen file and no read in progress; validation errors do not enter
            // this check.
            return !string.IsNullOrEmpty(_csvFileName) && _isCsvReadingIdle;
        }

        /// <summary>
        /// Clears the old values, blocks a second read while this one runs, and reads on a worker
        /// thread. A failed read is reported in the info text; the finally block restores idle and
        /// shows the final count.
        /// </summary>
        private async void ReadCsvFileExecute(object obj)
        {
            try
            {
                InitArbitraryValues();
                NumValuesReadFromFile = _arbitraryValues.Count;

                // This makes CanReadCsvFileExecute and CanBrowseCsvFileExecute false, so no second
                // read or new file can start while this one fills the same list.
                IsCsvReadingIdle = false;

                // Progress<T> posts each report to the synchronization context captured at
                // construction, so UpdateValuesRead runs on the thread that started the read
                // rather than on the worker.
                var progress = new Progress<int>(UpdateValuesRead);
                await ReadCsvFileAsync(progress);
            }
            catch (Exception ex)
            {
                Messenger.Default.Send(new InfoMessage($"Reading CSV file failed: {ex.Message}"), GalletecCommon.MessengerContextInfo);
            }
            finally
            {
                IsCsvReadingIdle = true;
                // Sets the exact final count. This includes values after the last 100000-step
                // report, and the partial count when a read stopped early or failed.
                NumValuesReadFromFile = _arbitraryValues.Count;
                // Validity depends on the value count, which has just changed.
                RaisePropertyChanged(nameof(IsGeneratorInputValid));
            }
        }

        private void InitArbitraryValues()
        {
            // Null only before the first header load or read; after that the same instance is
            // cleared.
            if (_arbitraryValues == null)
            {
                _arbitraryValues = new List<double>();
            }
            else
            {
                _arbitraryValues.Clear();
            }
        }

        /// <summary>
        /// Progress callback; it receives the running total of values, not the increment.
        /// </summary>
        private void UpdateValuesRead(int numberOfValues)
        {
            NumValuesReadFromFile = numberOfValues;
        }

        public int NumValuesReadFromFile
        {
            get { return _numValuesReadFromFile; }
            set
            {
                if (_numValuesReadFromFile != value)
                {
                    _numValuesReadFromFile = value;
                    RaisePropertyChanged(nameof(NumValuesReadFromFile));
                }
            }
        }

        #region Validation

        /// <summary>
        /// A non-empty message is stored under the property name. An empty or null message removes
        /// the entry, so correcting a field clears its error.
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

        public string Error
        {
            // Returns a fixed label, not a summary of the per-property messages.
            get { return nameof(ArbitrarySignalViewModel) + "." + nameof(Error); }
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

        /// <summary>
        /// Trims the text, then accepts one character as the separator, or the two characters
        /// backslash and t as a tab. Example: " , " gives ',', backslash-t gives a tab, and "ab" or
        /// "abc" are rejected. A real tab character counts as whitespace and is trimmed away, so it
        /// reports as empty; the escape is the way to pick a tab.
        /// </summary>
        private string ValidateValueSeparator(string textValue, out char valueSeparator)
        {
            string msg = string.Empty;

            string value = textValue.Trim();
            valueSeparator = '\x0';

            if (string.IsNullOrEmpty(value))
            {
                msg = "The value cannot be empty";
            }
            else
            {
                if (value.Length == 1)
                {
                    valueSeparator = value[0];
                }
                else if (value.Length == 2)
                {
                    if (value == @"\t")
                    {
                        valueSeparator = '\t';
                    }
                    else
                    {
                        msg = @"For 2 characters only \t is supported";
                    }
                }
                else
                {
                    msg = "The entered text '" + textValue + "' is not a valid separator";
                }
            }

            return msg;
        }

        private string ValidateValueStartLine(string textValue, out int lineNumber)
        {
            lineNumber = 0;
            string msg = string.Empty;

            if (string.IsNullOrEmpty(textValue))
            {
                msg = "The value cannot be empty";
            }
            else if (!int.TryParse(textValue, out lineNumber))
            {
                msg = "The entered value \"" + textValue + "\" is not a valid number";
            }
            else if (lineNumber < 0)
            {
                msg = "The start line number must not be negative";
            }

            return msg;
        }

        public bool IsGeneratorInputValid
        {
            // True only when there are no validation errors, a file name is set and at least one
            // value has been loaded.
            get { return _errorInfo.Count == 0 && !string.IsNullOrEmpty(_csvFileName) && _arbitraryValues != null && _arbitraryValues.Count > 0; }
        }

        #endregion

        #region CSV Loading

        private async Task<int> ReadCsvFileAsync(IProgress<int> progress)
        {
            // Runs the whole file read on a thread-pool thread so the window stays responsive; the
            // values are added to the shared list from that thread.
            return await Task.Run(() => ReadCsvFile(progress));
        }

        /// <summary>
        /// Reads every line, counting from 0. For lines at or after the start line, it splits on
        /// the separator, parses the selected column and appends the value to _arbitraryValues. A
        /// line whose field count differs from the header count is skipped with a message. The
        /// first value that does not parse stops the read, and the values already added are kept.
        /// </summary>
        private int ReadCsvFile(IProgress<int> progress)
        {
            int lineNo = 0;
            int readCnt = 0;

            using (var sr = new StreamReader(File.OpenRead(_csvFileName)))
            {
                string line;

                int numColumns = _csvColumnHeaders.Count;
                // The column layout comes from the header read at browse time, so each data line
                // is checked against that column count.
                int columnIndex = _selectedCsvColumnHeader.ColumnIndex;

                Messenger.Default.Send(new InfoMessage($"Start reading CSV file: column: {_selectedCsvColumnHeader.ColumnName}"), GalletecCommon.MessengerContextInfo);

                while ((line = sr.ReadLine()) != null)
                {
                    if (lineNo >= _valuesStartLine)
                    {
                        string[] str = line.Split(_valueSeparator);

                        // check if all columns exist
                        if (str.Length == numColumns)
                        {
                            // double.TryParse without a format provider uses the current culture,
                            // so the decimal mark follows the system settings.
                            if (!double.TryParse(str[columnIndex], out double value))
                            {
                                Messenger.Default.Send(new InfoMessage($"Reading CSV file line number {lineNo}: cannot convert value: {str[columnIndex]}"), GalletecCommon.MessengerContextInfo);
                                break;
                            }
                            _arbitraryValues.Add(value);
                            readCnt++;

                            // report progress (number of values read) every hundred-thousand
                            if (readCnt == 100000)
                            {
                                // Reports the total so far every 100000 values. Example: a file of
                                // 250000 values reports 100000 and 200000, and the finally block
                                // in ReadCsvFileExecute then shows 250000.
                                progress.Report(_arbitraryValues.Count);
                                readCnt = 0;
                            }
                        }
                        else
                        {
                            Messenger.Default.Send(new InfoMessage($"Reading CSV file: skipping line number: {lineNo}"), GalletecCommon.MessengerContextInfo);
                        }
                    }
                    // Counts every physical line, skipped or not, so the messages and the start
                    // line both refer to 0-based line numbers in the file.
                    lineNo++;
                }
            }

            return _arbitraryValues.Count;
        }

        #endregion

        private void RaisePropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    /// <summary>
    /// Pairs a header name with its 0-based position in the split header line; ReadCsvFile uses
    /// ColumnIndex to pick the field from each data line.
    /// </summary>
    public class CsvColumnHeader
    {
        public CsvColumnHeader(string columnName, int columnIndex)
        {
            ColumnName = columnName;
            ColumnIndex = columnIndex;
        }

        public string ColumnName { get; }
        public int ColumnIndex { get; }

    }

}
