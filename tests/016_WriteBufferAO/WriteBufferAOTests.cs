/*
 * Exercises the analog-output program's non-UI layer: board discovery through BoardLocator, timed
 * buffer output on the found AO module, waveform synthesis by summing generators, per-row input
 * validation and CSV column import. The output is checked by reading its voltage back through AI
 * module 7. Before each test the constructor points GALLETEC_INPUT at a small temp file and
 * initialises the locator. Dispose closes the driver and drops the messenger registration, so that
 * state held in shared objects does not carry over between tests. CSV reads end asynchronously, so
 * CsvPanel hooks a property change that sets _read, and the tests wait on it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using CYNOTEC.Boards;
using WriteBufferAO.Messaging;
using WriteBufferAO.Models;
using WriteBufferAO.Utility;
using WriteBufferAO.ViewModels;
using Xunit;

namespace WriteBufferAO.Tests
{
    /// <summary>
    /// 016's jobs through its own classes that run without WPF: the board scan and the AO module
    /// against the stand-in board (AI channel 0 reads the AO's output back), the waveform with its
    /// generators, the CSV read and the signal rows' entries.
    /// </summary>
    public class WriteBufferAOTests : IDisposable
    {
        /// <summary>
        /// Module index of the analog input used to read back what the AO module outputs.
        /// </summary>
        private const uint AiModule = 7;
        private readonly BoardLocator _locator;
        private readonly List<string> _log = new List<string>();
        private readonly List<string> _info = new List<string>();
        /// <summary>
        /// Set by the CSV panel once a read has ended and never reset. That works because xUnit
        /// builds a fresh instance, and so a fresh event, for each test.
        /// </summary>
        private readonly ManualResetEventSlim _read = new ManualResetEventSlim();

        public WriteBufferAOTests()
        {
            string input = Path.Combine(Path.GetTempPath(), "writebufferao-tests-input.txt");
            // The file and the variable are written before the locator is created and initialised,
            // so they are in place when it scans; the file name is fixed and rewritten on each
            // run.
            File.WriteAllText(input, "ai 0 ao\n");
            Environment.SetEnvironmentVariable("GALLETEC_INPUT", input);
            // Each info event records the locator's current InfoText; the scan test expects
            // exactly one such line.
            _locator = new BoardLocator((s, e) => _log.Add(((BoardLocator)s).InfoText));
            _locator.InitBoardLocator();
        }

        public void Dispose()
        {
            _locator.CloseGalletecDriver();
            // Messenger.Default is shared, so a handler registered by CsvPanel would otherwise
            // keep filling the lists of a finished test.
            Messenger.Default.Unregister(this, GalletecCommon.MessengerContextInfo);
        }

        private static double ReadBackVolts()
        {
            uint digital = 0;
            // Both driver calls return 0 on success, which is asserted so that a failing read
            // shows up here rather than as a wrong voltage.
            Assert.Equal(0u, GalletecDriver.galletecAISetChannelAndRange(0, AiModule, 0, 0));
            Assert.Equal(0u, GalletecDriver.galletecReadSingle(0, AiModule, ref digital));
            // Maps the 16-bit code linearly onto -10..10 V: 0 gives -10 V, 65535 gives 10 V, and
            // 32768 gives about 0.0003 V; the tests compare to three decimals.
            return digital * 20.0 / 65535 - 10.0;
        }

        private static SignalSettings Settings(double beginHz, double endHz, double min, double max)
        {
            // Begin and end amplitudes are equal, so only the frequency can sweep; the range is
            // fixed at -10..10 V.
            return new SignalSettings
            {
                SignalBeginFrequency = beginHz, SignalEndFrequency = endHz,
                SignalBeginPhysicalMin = min, SignalEndPhysicalMin = min,
                SignalBeginPhysicalMax = max, SignalEndPhysicalMax = max,
                RangePhysicalMin = -10.0, RangePhysicalMax = 10.0
            };
        }

        [Fact]
        public void ScanListsTheBoardWithItsAoModule()
        {
            var board = Assert.Single(_locator.GalletecAoBoards);
            // Values the scan reports for the board: AO module 8 with one -10..10 V range, a 100
            // kHz maximum rate and a 65536-sample buffer.
            Assert.Equal("Board 0: GALLETEC-SB16 Stand-in board", board.DisplayName);
            var module = Assert.Single(board.AoModules);
            Assert.Equal(8u, module.ModuleIndex);
            Assert.Equal("-10V...10V", Assert.Single(module.Ranges).RangeText);
            Assert.Equal(100000.0, module.MaximumFrequency);
            Assert.Equal(65536u, module.BufferSize);
            Assert.Equal(new[] { "Boards with AO modules found: 1" }, _log);
        }

        [Fact]
        public void SignalRowsAddUpIntoOneWaveformClippedToTheRange()
        {
            var waveForm = new WaveForm();
            waveForm.InitWaveForm(1000.0, 1.0, 1000);
            waveForm.ApplySignalGenerator(new SineWaveGenerator(), Settings(10.0, 10.0, -5.0, 5.0));
            for (int i = 0; i < 1000; i += 7)
            {
                // Every seventh sample is compared with 5·sin(2π·10·t) at t = i/1000 s, to nine
                // decimals.
                Assert.Equal(5.0 * Math.Sin(2.0 * Math.PI * 10.0 * i / 1000.0), waveForm.Values[i], 9);
            }

            // A square of 0..8 on top: the sine's peak (5 V) plus 8 V is cut at 10 V.
            waveForm.ApplySignalGenerator(new SquareWaveGenerator(), Settings(10.0, 10.0, 0.0, 8.0));
            // At sample 25 the 10 Hz sine is at its peak, 5·sin(π/2) = 5, and the square is high
            // at 8, so 13 V is cut to 10.
            Assert.Equal(10.0, waveForm.Values[25]);
            // At sample 75 the sine is at 5·sin(3π/2) = -5 and the square adds nothing, so the sum
            // stays inside the range.
            Assert.Equal(-5.0, waveForm.Values[75], 9);
        }

        [Fact]
        public void SweepEndsAtItsEndFrequency()
        {
            // 10 Hz to 20 Hz over 1 s at 10 kHz: 15 cycles of a rising sawtooth, the last one
            // lasting about 1/20 s, 500 samples.
            var waveForm = new WaveForm();
            waveForm.InitWaveForm(10000.0, 1.0, 10000);
            waveForm.ApplySignalGenerator(new SawtoothRisingWaveGenerator(), Settings(10.0, 20.0, 0.0, 1.0));
            // A wrap is a sample lower than the one before it, which is the drop at the end of a
            // rising cycle.
            var wraps = Enumerable.Range(1, 9999).Where(i => waveForm.Values[i] < waveForm.Values[i - 1]).ToList();
            // Fifteen cycles have fourteen boundaries between them; the end of the last cycle lies
            // past sample 9999.
            Assert.Equal(14, wraps.Count);
            // The last wrap starts the final cycle, so the number of samples after it measures
            // that cycle's length; the bounds allow a few samples either way.
            Assert.InRange(10000 - wraps[13], 495, 510);
        }

        [Fact]
        public void SignalRowValidatesItsEntriesAgainstTheRangeAndCopiesBeginToEnd()
        {
            var row = new SignalViewModel(new SignalViewModelSettings { SignalName = "Signal 1", IsEnabled = true }, Settings(10.0, 10.0, -10.0, 10.0));
            Assert.Equal(17, row.SignalGenerators.Count);

            // 10.5 lies outside the -10..10 range given in Settings. It both clears
            // IsGeneratorInputValid and puts the range message into the row's indexer under the
            // property's name.
            row.SignalBeginAmplitudeMaxText = "10.5";
            Assert.False(row.IsGeneratorInputValid);
            Assert.Equal("The value must be between -10 and 10", row[nameof(SignalViewModel.SignalBeginAmplitudeMaxText)]);
            row.SignalBeginAmplitudeMaxText = "4";
            // The frequency has its own rule, above zero, and text that does not parse gets a
            // third message.
            row.SignalBeginFrequencyText = "0";
            Assert.Equal("The value must be greater than 0", row[nameof(SignalViewModel.SignalBeginFrequencyText)]);
            row.SignalBeginFrequencyText = "x";
            Assert.Equal("The entered text \"x\" is not a valid number", row[nameof(SignalViewModel.SignalBeginFrequencyText)]);
            row.SignalBeginFrequencyText = "50";
            // With both entries valid again, the row accepts its input.
            Assert.True(row.IsGeneratorInputValid);

            // The commands copy the begin texts to the end texts exactly as they were entered.
            row.SetFrequencyEnd.Execute(null);
            row.SetAmplitudeMaxEnd.Execute(null);
            Assert.Equal("50", row.SignalEndFrequencyText);
            Assert.Equal("4", row.SignalEndAmplitudeMaxText);
        }

        private class FileDialog : IDialogService
        {
            public string Path;
            /// <summary>
            /// Returns the preset path whatever the default path and filter are, so Browse picks
            /// that file without opening a window.
            /// </summary>
            public string BrowseFileDialog(string defaultPath, string filter) => Path;
        }

        /// <summary>
        /// The CSV panel's view model on the file that the browse dialog gives: its info messages,
        /// without their time, go into _info, and _read is set when a read has ended.
        /// </summary>
        private ArbitrarySignalViewModel CsvPanel(string csv)
        {
            // Substring(15) throws for any message shorter than 15 characters; the expected texts
            // below are compared after this cut.
            Messenger.Default.Register<InfoMessage>(this, m => _info.Add(m.InfoText.Substring(15)), GalletecCommon.MessengerContextInfo);
            var arbitrary = new ArbitrarySignalViewModel(new FileDialog { Path = csv });
            arbitrary.PropertyChanged += (s, e) =>
            {
                // Only a change of IsGeneratorInputValid seen while IsCsvReadingIdle is true
                // counts as the end of a read.
                if (e.PropertyName == nameof(ArbitrarySignalViewModel.IsGeneratorInputValid) && arbitrary.IsCsvReadingIdle)
                    _read.Set();
            };
            return arbitrary;
        }

        [Fact]
        public void CsvColumnIsReadAsTheArbitraryValues()
        {
            string csv = Path.Combine(Path.GetTempPath(), "writebufferao-tests.csv");
            // Interpolation writes the numbers in the current culture, so the decimal separator
            // follows the machine's settings. The fourth line has no separator and is meant to be
            // skipped.
            File.WriteAllText(csv, $"time;volts\n0;{1.5}\n1;{-2.25}\nbroken line\n2;{7}\n");
            var arbitrary = CsvPanel(csv);

            arbitrary.BrowseCsvFileCommand.Execute(null);
            // Browse fills the column names from the file's header line.
            Assert.Equal(new[] { "time", "volts" }, arbitrary.CsvColumnsHeaders.Select(h => h.ColumnName));
            arbitrary.SelectedCsvColumnHeader = arbitrary.CsvColumnsHeaders[1];
            // Read ends asynchronously; the wait below blocks until _read is set, for at most five
            // seconds.
            arbitrary.ReadCsvFileCommand.Execute(null);

            Assert.True(_read.Wait(5000));
            Assert.True(arbitrary.IsGeneratorInputValid);
            Assert.Equal(new[] { 1.5, -2.25, 7.0 }, arbitrary.ArbitraryValues);
            Assert.Equal(new[] { "Start reading CSV file: column: volts", "Reading CSV file: skipping line number: 3" }, _info);
        }

        [Fact]
        public void AnEmptyOrVanishedCsvFileIsReportedInsteadOfEndingTheProgram()
        {
            string csv = Path.Combine(Path.GetTempPath(), "writebufferao-tests-empty.csv");
            File.WriteAllText(csv, "");
            var arbitrary = CsvPanel(csv);

            // An empty file has one nameless column.
            arbitrary.BrowseCsvFileCommand.Execute(null);
            Assert.Equal(new[] { "" }, arbitrary.CsvColumnsHeaders.Select(h => h.ColumnName));

            // The file is gone when Read is clicked, and when it is chosen again.
            File.Delete(csv);
            // The file was deleted after Browse, so Read fails, and the read must still end and
            // set _read despite the failure.
            arbitrary.ReadCsvFileCommand.Execute(null);
            Assert.True(_read.Wait(5000));
            // Browse on the missing file fails as well without leaving reading busy, which gives
            // two failure messages, one per attempt.
            arbitrary.BrowseCsvFileCommand.Execute(null);
            Assert.True(arbitrary.IsCsvReadingIdle);
            Assert.Equal(2, _info.Count(i => i.StartsWith("Reading CSV file failed: ")));
        }

        [Fact]
        public void WriteBufferOutputsTheValuesUntilTheRepeatsEndOrStop()
        {
            var module = _locator.GalletecAoBoards[0].AoModules[0];
            var range = module.Ranges[0];
            // 0 is the driver's success code, and ActualFrequency reports the rate really set,
            // here exactly 1000 Hz.
            Assert.Equal(0u, module.SetFrequency(1000.0));
            Assert.Equal(1000.0, module.ActualFrequency);

            // 50 values at 1 kHz twice: 0.1 s of 2.5 V.
            uint[] values = Enumerable.Repeat(range.PhysicalToDigital(2.5), 50).ToArray();
            // Repeat count 2 plays the 50 values twice: 100 samples, which is 0.1 s at 1 kHz.
            Assert.Equal(0u, module.WriteBuffer(values, 2));
            Assert.Equal(0u, module.GetStatus(out bool running));
            Assert.True(running);
            // Read right after the start, while the output still runs at 2.5 V.
            Assert.Equal(2.5, ReadBackVolts(), 3);
            // 200 ms is twice the 0.1 s of output, which leaves time for it to end.
            Thread.Sleep(200);
            module.GetStatus(out running);
            Assert.False(running);

            // At a lower rate after the output ended: repeat 0 runs until Stop; the output then
            // holds its last value.
            Assert.Equal(0u, module.SetFrequency(10.0));
            // One value at 10 Hz with repeat 0. After 200 ms, two sample periods, the output still
            // runs, because only Stop ends it.
            Assert.Equal(0u, module.WriteBuffer(new[] { range.PhysicalToDigital(-4.0) }, 0));
            Thread.Sleep(200);
            module.GetStatus(out running);
            Assert.True(running);
            Assert.Equal(0u, module.Stop());
            module.GetStatus(out running);
            Assert.False(running);
            Assert.Equal(-4.0, ReadBackVolts(), 3);
        }
    }
}
