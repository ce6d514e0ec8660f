/*
 * Indents tree view items by nesting level. The converter turns a TreeViewItem into a left margin
 * of Length times the item's depth. The extension method finds that depth by climbing the visual
 * tree from one enclosing TreeViewItem to the next.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Media;


namespace DarkBlendTheme
{
    /// <summary>
    /// This is the converter for the tree view
    /// </summary>
    public class LeftMarginMultiplierConverter : IValueConverter
    {
        /// <summary>
        /// Width of one indentation step; with Length 19, an item at depth 2 gets a left margin of
        /// 38.
        /// </summary>
        public double Length
        {
            get;
            set;
        }
        
        public object Convert(object value, Type targetType, object parameter,System.Globalization.CultureInfo culture)
        {
            TreeViewItem item = value as TreeViewItem;

            // A bound value that is not a TreeViewItem yields a zero margin rather than an error.
            if (item == null)
                return new Thickness(0);

            return new Thickness(Length * item.GetDepth(), 0, 0, 0);
        }
        public object ConvertBack(object value, Type targetType, object parameter,System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }

       
    }
    public static class TreeViewItemExtensions
    {
        /// <summary>
        /// Recursive: returns 0 when no enclosing TreeViewItem exists, otherwise one more than the
        /// parent's depth; the loop body always returns on its first pass.
        /// </summary>
        public static int GetDepth(this TreeViewItem item)
        {
            TreeViewItem parent;
            while ((parent = GetParent(item)) != null)
            {
                return GetDepth(parent) + 1;
            }
            return 0;
        }

        private static TreeViewItem GetParent(TreeViewItem item)
        {
            var parent = VisualTreeHelper.GetParent(item);

            // Skips intermediate visuals such as panels and presenters; stopping at a TreeView
            // makes the cast below give null for top-level items.
            while (!(parent is TreeViewItem || parent is TreeView))
            {
                if (parent == null) return null;

                parent = VisualTreeHelper.GetParent(parent);
            }

            return parent as TreeViewItem;
        }
    }
}
