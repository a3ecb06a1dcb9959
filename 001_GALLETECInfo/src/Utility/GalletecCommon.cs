/*
 * Turns driver codes and raw numbers into the text FormMain shows. Most mappings switch on driver
 * constants and fall back to an "Unknown ..." string for any other value. Bus type and calibration
 * instead test flags in a fixed order, and the first flag found wins. FormatDoubleValue adds a k
 * or M prefix for large values and repeats the raw number in parentheses.
 */
using CYNOTEC.Boards;

namespace GALLETECInfo.Utility
{
  public class GalletecCommon
  {
    /// <summary>
    /// FormMain stores this in _galletecOpenError while the driver is not open. Only its being
    /// nonzero matters, since a successful galletecOpen returns zero.
    /// </summary>
    public const uint NotOpen = 0x010001u;

    /// <summary>
    /// Checks the substrings in the order shown and returns the first that occurs anywhere in the
    /// board name. A name that contains none of them yields "Unkown model".
    /// </summary>
    public static string GetModelName(string boardName)
    {
      string modelName;

      if (boardName.Contains("GALLETEC7"))
      {
        modelName = "GALLETEC7";
      }
      else if (boardName.Contains("GALLETEC8"))
      {
        modelName = "GALLETEC8";
      }
      else if (boardName.Contains("GALLETEC214"))
      {
        modelName = "GALLETEC214";
      }
      else if (boardName.Contains("GALLETEC412"))
      {
        modelName = "GALLETEC412";
      }
      else if (boardName.Contains("GALLETEC3"))
      {
        modelName = "GALLETEC3";
      }
      else
      {
        modelName = "Unkown model";
      }

      return modelName;
    }

    /// <summary>
    /// The top byte is major, the next byte minor, and the low 16 bits the third part. For example,
    /// 0x0102000A gives "1.2.10".
    /// </summary>
    public static string FormatVersion(uint version)
    {
      string versionFormat = string.Format("{0}.{1}.{2}",
                                           (version & 0xff000000) >> 24,
                                           (version & 0x00ff0000) >> 16,
                                           (version & 0x0000ffff));
      return versionFormat;
    }

    /// <summary>
    /// Tests the flags in the order PCI, USB, PXIe and Ethernet. The first whose bits are all set
    /// names the bus, so a value with several flags is reported by the earliest one. Anything else
    /// prints its value as eight hex digits.
    /// </summary>
    public static string GetBusTypeName(uint busType)
    {
      string busTypeText;

      if ((busType & GalletecDriver.GALLETEC_BUS_TYPE_PCI) == GalletecDriver.GALLETEC_BUS_TYPE_PCI)
      {
        busTypeText = "PCI";
      }
      else if ((busType & GalletecDriver.GALLETEC_BUS_TYPE_USB) == GalletecDriver.GALLETEC_BUS_TYPE_USB)
      {
        busTypeText = "USB";
      }
      else if ((busType & GalletecDriver.GALLETEC_BUS_TYPE_PXIE) == GalletecDriver.GALLETEC_BUS_TYPE_PXIE)
      {
        busTypeText = "PXIe";
      }
      else if ((busType & GalletecDriver.GALLETEC_BUS_TYPE_ETHERNET) == GalletecDriver.GALLETEC_BUS_TYPE_ETHERNET)
      {
        busTypeText = "Ethernet";
      }
      else
      {
        busTypeText = string.Format("Unknown bus type: 0x{0:X8}", busType);
      }

      return busTypeText;
    }

    /// <summary>
    /// The case list matches the eleven types FormMain dispatches on, so any type that reaches a
    /// reader also has a name.
    /// </summary>
    public static string GetModuleTypeName(uint moduleType)
    {
      string name;

      switch (moduleType)
      {
        case GalletecDriver.GALLETEC_MODULE_TYPE_DIGITAL_INPUT_OUTPUT:
          name = "Digital input output";
          break;
        case GalletecDriver.GALLETEC_MODULE_TYPE_DIGITAL_OUTPUT:
          name = "Digital output";
          break;
        case GalletecDriver.GALLETEC_MODULE_TYPE_DIGITAL_INPUT:
          name = "Digital input";
          break;
        case GalletecDriver.GALLETEC_MODULE_TYPE_COUNTER:
          name = "Counter";
          break;
        case GalletecDriver.GALLETEC_MODULE_TYPE_EXTERNAL_INTERRUPT:
          name = "External Interrupt";
          break;
        case GalletecDriver.GALLETEC_MODULE_TYPE_ANALOG_INPUT:
          name = "Analog input";
          break;
        case GalletecDriver.GALLETEC_MODULE_TYPE_ANALOG_OUTPUT:
          name = "Analog output";
          break;
        case GalletecDriver.GALLETEC_MODULE_TYPE_I2C:
          name = "I2C";
          break;
        case GalletecDriver.GALLETEC_MODULE_TYPE_PWM:
          name = "PWM";
          break;
        case GalletecDriver.GALLETEC_MODULE_TYPE_FIN:
          name = "FIN";
          break;
        case GalletecDriver.GALLETEC_MODULE_TYPE_I2SO:
          name = "I2SO";
          break;
        default:
          name = "Unknown module";
          break;
      }

      return name;
    }

    /// <summary>
    /// Returns the constant's own identifier as text, so the tree shows driver names rather than
    /// prose.
    /// </summary>
    public static string GetClockType(uint clockType)
    {
      string name;

      switch (clockType)
      {
        case GalletecDriver.GALLETEC_MODULE_CLOCK_TYPE_CONTROLLED_ACTIVE:
          name = "GALLETEC_MODULE_CLOCK_TYPE_CONTROLLED_ACTIVE";
          break;
        case GalletecDriver.GALLETEC_MODULE_CLOCK_TYPE_CONTROLLED_PASSIVE:
          name = "GALLETEC_MODULE_CLOCK_TYPE_CONTROLLED_PASSIVE";
          break;
        case GalletecDriver.GALLETEC_MODULE_CLOCK_TYPE_FIXED:
          name = "GALLETEC_MODULE_CLOCK_TYPE_FIXED";
          break;
        default:
          name = "Unknown clock type";
          break;
      }

      return name;
    }

    public static string GetCounterTypeName(uint counterType)
    {
      string name;

      switch (counterType)
      {
        case GalletecDriver.GALLETEC_CNTR_MODULE_TYPE_UP:
          name = "Up";
          break;
        case GalletecDriver.GALLETEC_CNTR_MODULE_TYPE_DOWN:
          name = "Down";
          break;
        case GalletecDriver.GALLETEC_CNTR_MODULE_TYPE_UP_DOWN:
          name = "Up down";
          break;
        default:
          name = "Unknown counter type";
          break;
      }

      return name;
    }

    public static string GetCounterClockSourceName(uint clockSource)
    {
      string name;

      switch (clockSource)
      {
        case GalletecDriver.GALLETEC_CNTR_MODULE_CLOCK_SOURCES_INTERNAL:
          name = "Internal";
          break;
        case GalletecDriver.GALLETEC_CNTR_MODULE_CLOCK_SOURCES_EXTERNAL:
          name = "External";
          break;
        case GalletecDriver.GALLETEC_CNTR_MODULE_CLOCK_SOURCES_PXIE:
          name = "PXIe";
          break;
        default:
          name = "Unknown clock source";
          break;
      }

      return name;
    }

    /// <summary>
    /// Maps one level value exactly. FormMain uses it both for each flag of the board's mask and
    /// for the current level read from the driver.
    /// </summary>
    public static string GetTTLVoltageLevelText(uint voltageLevel)
    {
      string ttlText;

      switch (voltageLevel)
      {
        case GalletecDriver.GALLETEC_BOARD_TTL_VOLTAGE_LOW:
          ttlText = "Low";
          break;
        case GalletecDriver.GALLETEC_BOARD_TTL_VOLTAGE_HIGH:
          ttlText = "High";
          break;
        default:
          ttlText = "Unknown TTL voltage level";
          break;
      }

      return ttlText;
    }

    public static string FormatBitsPerSecond(uint bitsPerSecond)
    {
      const double mega = 1000000.0;
      // The "0.0#" format keeps one or two decimals. For example, 100000 bits per second prints
      // "(0.1 Mbits-per-second)".
      string bpsText = string.Format("{0} bits-per-second ({1:0.0#} Mbits-per-second)",
                                     bitsPerSecond,
                                     bitsPerSecond / mega);
      return bpsText;
    }

    /// <summary>
    /// Values of at least 1,000,000 are divided by a million and get an M unit, and values of at
    /// least 1000 get a k unit; each also repeats the raw value. Anything smaller, including
    /// negative and fractional values, is printed as is. For example, 2500000 with "Hz" gives "2.5
    /// MHz (2500000 Hz)", and 12 with "Hz" gives "12 Hz".
    /// </summary>
    public static string FormatDoubleValue(double value, string unitText)
    {
      string formatted;

      if (value >= 1000000.0)
      {
        const double mega = 1000000.0;
        string unit = GetMegaUnitText(unitText);
        num2Str((value / mega), out formatted);

        formatted = formatted + " " + unit + " (";
        formatted = formatted + value.ToString() + " " + unitText + ")";
      }
      else if (value >= 1000.0)
      {
        const double kilo = 1000.0;
        string unit = GetKiloUnitText(unitText);
        num2Str((value / kilo), out formatted);

        formatted = formatted + " " + unit + " (";
        formatted = formatted + value.ToString() + " " + unitText + ")";
      }
      else
      {
        num2Str(value, out formatted);
        formatted = formatted + " " + unitText;
      }

      return formatted;
    }

    /// <summary>
    /// Known units map to their M forms. Any other unit text simply gets an "M" prefix, so the
    /// result is always a prefixed form of the input.
    /// </summary>
    private static string GetMegaUnitText(string unitText)
    {
      string text;

      switch (unitText)
      {
        case "Hz":
          text = "MHz";
          break;
        case "s":
          text = "Ms";
          break;
        case "V":
          text = "MV";
          break;
        case "A":
          text = "MA";
          break;
        default:
          text = "M" + unitText;
          break;
      }

      return text;
    }

    /// <summary>
    /// Same rule as GetMegaUnitText with the "k" prefix.
    /// </summary>
    private static string GetKiloUnitText(string unitText)
    {
      string text;

      switch (unitText)
      {
        case "Hz":
          text = "kHz";
          break;
        case "s":
          text = "ks";
          break;
        case "V":
          text = "kV";
          break;
        case "A":
          text = "kA";
          break;
        default:
          text = "k" + unitText;
          break;
      }

      return text;
    }

    private static void num2Str(double num, out string buffer)
    {
      // The number is printed with double.ToString, so the decimal separator follows the current
      // culture.
      buffer = num.ToString();
    }

    public static string GetCalibrationText(uint calibrationType)
    {
      string calText;

      // The factory bit is tested before the user bit, so a value with both set reads as factory
      // calibration.
      if ((calibrationType & GalletecDriver.GALLETEC_ANALOG_CALIBRATION_ENABLE_FACTORY) == GalletecDriver.GALLETEC_ANALOG_CALIBRATION_ENABLE_FACTORY)
      {
        calText = "Enable factory calibration";
      }
      else if ((calibrationType & GalletecDriver.GALLETEC_ANALOG_CALIBRATION_ENABLE_USER) == GalletecDriver.GALLETEC_ANALOG_CALIBRATION_ENABLE_USER)
      {
        calText = "Enable user calibration";
      }
      else
      {
        calText = "Unknown calibration type";
      }

      return calText;
    }

    /// <summary>
    /// GetPhysicalUnitSymbol covers the same cases. The name goes into the range text, and the
    /// symbol is the unit passed to FormatDoubleValue for the resolution line.
    /// </summary>
    public static string GetPhysicalUnitName(uint physicalUnit)
    {
      string name;

      switch (physicalUnit)
      {
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_NONE:
          name = "None";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_VOLT:
          name = "Volt";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_AMPERE:
          name = "Ampere";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_RPM:
          name = "Rpm";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_LUX:
          name = "Lux";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_DEGREE:
          name = "Degree";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_RAD:
          name = "Rad";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_RADIAN_PER_SEC:
          name = "Radian per second";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_3D_COMPASS_DEGREE:
          name = "Compass degree";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_G_FORCE:
          name = "G force";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_GAUSS:
          name = "Gauss";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_HUMIDITY:
          name = "Relative humidity";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_PASCAL:
          name = "Pascal";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_CELCIUS:
          name = "Celcius";
          break;
        default:
          name = "Unknown physical unit";
          break;
      }

      return name;
    }

    /// <summary>
    /// Both degree units map to the same symbol, so their resolution lines look alike; only the
    /// unit name line tells them apart.
    /// </summary>
    public static string GetPhysicalUnitSymbol(uint physicalUnit)
    {
      string symbol;

      switch (physicalUnit)
      {
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_NONE:
          symbol = "";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_VOLT:
          symbol = "V";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_AMPERE:
          symbol = "A";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_RPM:
          symbol = "rpm";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_LUX:
          symbol = "lx";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_DEGREE:
          symbol = "°";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_RAD:
          symbol = "rad";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_RADIAN_PER_SEC:
          symbol = "rad/s";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_3D_COMPASS_DEGREE:
          symbol = "°";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_G_FORCE:
          symbol = "g";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_GAUSS:
          symbol = "G";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_HUMIDITY:
          symbol = "%";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_PASCAL:
          symbol = "Pa";
          break;
        case GalletecDriver.GALLETEC_RANGE_PHYSICAL_UNIT_CELCIUS:
          symbol = "C";
          break;
        default:
          symbol = "";
          break;
      }

      return symbol;
    }

    /// <summary>
    /// Only the two direction constants have text. Any other value the driver returns shows as
    /// "Unknown".
    /// </summary>
    public static string GetDioDirectionText(uint direction)
    {
      string text;

      switch (direction)
      {
        case GalletecDriver.GALLETEC_DIO_DIRECTION_OUTPUT:
          text = "Output";
          break;
        case GalletecDriver.GALLETEC_DIO_DIRECTION_INPUT:
          text = "Input";
          break;
        default:
          text = "Unknown";
          break;
      }

      return text;
    }
  }
}
