/*
 * Turns a bound value into WPF visibility. Only a boxed true gives Visible, while false, null or
 * any other value gives Collapsed.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace DalsaTia.Helpers.Converters
{
    public sealed class BoolToVisibilityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
            => value switch
            {
                true => Visibility.Visible,
                _ => Visibility.Collapsed,
            };

        /// <summary>
        /// Converting back always throws, so bindings must stay one-way.
        /// </summary>
        [DoesNotReturn]
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
            => throw new ArgumentException(null, nameof(value));
    }
}
