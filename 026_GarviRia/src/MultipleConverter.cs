using System;
using System.Globalization;
using System.Windows.Data;

namespace GarviRia
{
    /// <summary>
    /// Multiplies a bound number by the converter parameter; back, divides by it.
    /// </summary>
    public class MultipleConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return System.Convert.ToDouble(value, culture) * System.Convert.ToDouble(parameter ?? 1.0, culture);
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return System.Convert.ToDouble(value, culture) / System.Convert.ToDouble(parameter ?? 1.0, culture);
        }
    }
}
