/*
 * Provides one shared NumberFormatInfo, built once by the static constructor, that uses "." as the
 * decimal separator.
 */
using System.Globalization;

static internal class InvariantNumberFormat
{
    internal static NumberFormatInfo NumberFormat = null;


    static InvariantNumberFormat()
    {
        NumberFormat = new NumberFormatInfo();
        NumberFormat.NumberDecimalSeparator = ".";
    }
}
