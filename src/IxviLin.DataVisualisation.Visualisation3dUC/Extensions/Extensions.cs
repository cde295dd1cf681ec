using System;
using System.Globalization;

namespace IxviLin.DataVisualisation.Visualisation3dUC.Extensions;

public static class Extensions
{
    /// <summary>
    /// Up to three decimals in the user's regional number format.
    /// </summary>
    public static string FormatUsingSettings(this double value) => value.ToString("0.###", CultureInfo.CurrentCulture);

    /// <summary>
    /// Exponent notation when the scale's largest value is very large or very small, so all the
    /// labels of one scale share one form.
    /// </summary>
    public static string FormatWithE(this double value, double max)
    {
        var magnitude = Math.Abs(max);
        return magnitude >= 1e4 || (magnitude > 0 && magnitude < 1e-2) ? value.ToString("0.##E+0", CultureInfo.CurrentCulture) : value.FormatUsingSettings();
    }
}
