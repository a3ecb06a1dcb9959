namespace WriteBufferAO.Utility
{
    /// <summary>
    /// Checks of the text entries. Each returns an empty string when the text is valid, else the
    /// message to show; the parsed value is written in either case (0 when the text is no number).
    /// </summary>
    public static class InputValidation
    {
        public static string ValidateValueIsWithinRange(string textValue, double minimum, double maximum, out double value)
        {
            string msg = ValidateDouble(textValue, out value);
            if (msg.Length == 0 && (value < minimum || value > maximum))
            {
                msg = $"The value must be between {minimum} and {maximum}";
            }
            return msg;
        }

        public static string ValidateValueIsPositive(string textValue, out double value)
        {
            string msg = ValidateDouble(textValue, out value);
            if (msg.Length == 0 && value <= 0.0)
            {
                msg = "The value must be greater than 0";
            }
            return msg;
        }

        /// <summary>
        /// Parses in the current culture, as the values are shown.
        /// </summary>
        private static string ValidateDouble(string textValue, out double value)
        {
            value = 0.0;
            if (string.IsNullOrEmpty(textValue))
            {
                return "The value cannot be empty";
            }
            if (!double.TryParse(textValue, out value))
            {
                return "The entered text \"" + textValue + "\" is not a valid number";
            }
            return string.Empty;
        }
    }
}
