using PixeLINK;
using System;
using System.Windows;
using System.Windows.Data;
using System.Windows.Media;
namespace GarviRia
{
    public class ColorToSolidBrushConverter : IValueConverter
    {
        /// <summary>
        /// A non-Color value throws an InvalidCastException. A null value gives a null brush, so
        /// the bound property falls back to its default.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // empty value check - just to be on the safe side
            if (value == null)
            {
                return null;
            }
            // convert Color to Brush
            return new SolidColorBrush((Color)value);
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // empty value check - just to be on the safe side
            if (value == null)
            {
                return null;
            }
            // convert Brush to Color
            return ((SolidColorBrush)value).Color;

        }
    }
}
