// Stand-in for DevExpress WPF (Bars, Core, Docking, Editors): plain WPF controls under the names and
// XAML namespaces that 026_GarviRia uses, with only the members it calls.
using System;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/bars", "DevExpress.Xpf.Bars")]
[assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/editors", "DevExpress.Xpf.Editors")]
[assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/editors", "DevExpress.Xpf.Editors.Settings")]
[assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/docking", "DevExpress.Xpf.Docking")]
[assembly: XmlnsDefinition("http://schemas.devexpress.com/winfx/2008/xaml/core", "DevExpress.Xpf.Core")]

namespace DevExpress.Xpf.Bars
{
    public class ItemClickEventArgs : RoutedEventArgs
    {
        public ItemClickEventArgs(BarItem item) { Item = item; }
        public BarItem Item { get; private set; }
    }

    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    /// <summary>A bar item: a content control that raises ItemClick when it is clicked.</summary>
    public class BarItem : ContentControl
    {
        public string BarItemName { get; set; }
        public GlyphSize GlyphSize { get; set; }
        public System.Windows.Media.ImageSource Glyph { get; set; }

        /// <summary>Shows or hides the item.</summary>
        public new bool IsVisible
        {
            get { return Visibility == Visibility.Visible; }
            set { Visibility = value ? Visibility.Visible : Visibility.Collapsed; }
        }
        public event ItemClickEventHandler ItemClick;

        protected override void OnMouseLeftButtonUp(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonUp(e);
            PerformClick();
        }

        public void PerformClick()
        {
            if (IsEnabled && ItemClick != null) ItemClick(this, new ItemClickEventArgs(this));
        }
    }

    public enum GlyphSize { Default, Small, Large, Custom }

    public class BarButtonItem : BarItem { }

    /// <summary>A bar item that only shows its content.</summary>
    public class BarStaticItem : BarItem { }

    public class BarCheckItem : BarItem
    {
        public bool? IsChecked { get; set; }
    }

    /// <summary>A sub-menu: its items are shown below its caption.</summary>
    [ContentProperty("Items")]
    public class BarSubItem : BarItem
    {
        public BarSubItem()
        {
            Items = new ObservableCollection<BarItem>();
        }
        public ObservableCollection<BarItem> Items { get; private set; }
    }

    /// <summary>A bar item that holds an editor value.</summary>
    public class BarEditItem : BarItem
    {
        public static readonly RoutedEvent EditValueChangedEvent = EventManager.RegisterRoutedEvent(
            "EditValueChanged", RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(BarEditItem));
        public static readonly DependencyProperty EditValueProperty = DependencyProperty.Register(
            "EditValue", typeof(object), typeof(BarEditItem),
            new PropertyMetadata(null, (d, e) => ((BarEditItem)d).RaiseEvent(new RoutedEventArgs(EditValueChangedEvent, d))));

        public object EditValue
        {
            get { return GetValue(EditValueProperty); }
            set { SetValue(EditValueProperty, value); }
        }
        public event RoutedEventHandler EditValueChanged
        {
            add { AddHandler(EditValueChangedEvent, value); }
            remove { RemoveHandler(EditValueChangedEvent, value); }
        }
        public DevExpress.Xpf.Editors.Settings.BaseEditSettings EditSettings { get; set; }
        public double EditWidth { get; set; }
    }

    public class BarManager : ContentControl { }

    public class MainMenuControl : ItemsControl { }

    public class ToolBarControl : ItemsControl { }
}

namespace DevExpress.Xpf.Core
{
    public class Theme
    {
        public Theme(string name) { Name = name; }
        public string Name { get; private set; }
        public static readonly Theme LightGray = new Theme("LightGray");
    }

    /// <summary>Keeps the name of the application's theme.</summary>
    public static class ThemeManager
    {
        /// <summary>
        /// Only stores the name here; in DevExpress, setting it applies that theme to the
        /// application's windows.
        /// </summary>
        public static string ApplicationThemeName { get; set; }
    }
}

namespace DevExpress.Xpf.Docking
{
    public class ShowingMenuEventArgs : RoutedEventArgs { }

    /// <summary>A panel with a caption.</summary>
    public class LayoutPanel : HeaderedContentControl
    {
        public object Caption
        {
            get { return Header; }
            set { Header = value; }
        }
        public string ActualCaption
        {
            get { return Header == null ? string.Empty : Header.ToString(); }
        }
    }

    public class DockLayoutManager : ContentControl
    {
        public object ActiveDockItem { get; set; }
        public event EventHandler<ShowingMenuEventArgs> ShowingMenu;
        protected override void OnContextMenuOpening(ContextMenuEventArgs e)
        {
            base.OnContextMenuOpening(e);
            if (ShowingMenu != null) ShowingMenu(this, new ShowingMenuEventArgs());
        }
    }
}

namespace DevExpress.Xpf.Editors
{
    public interface IBaseEdit { }

    public class BaseEdit : Control, IBaseEdit
    {
        public bool ShowBorder { get; set; }
    }

    public class ListBoxEdit : BaseEdit { }

    /// <summary>
    /// A plain text box here, with no spin buttons and no numeric value; the DevExpress SpinEdit is
    /// a numeric editor.
    /// </summary>
    public class SpinEdit : TextBox { }

    public enum MaskType { None, Simple, Regular, RegEx, Numeric, DateTime }
}

namespace DevExpress.Xpf.Editors.Helpers
{
    public interface IDefaultEditorViewInfo { }
}

namespace DevExpress.Xpf.Editors.Settings
{
    using DevExpress.Xpf.Editors;
    using DevExpress.Xpf.Editors.Helpers;

    public enum EditorOptimizationMode { Disabled, Simple, Extended }

    public abstract class BaseEditSettings : DependencyObject
    {
        protected abstract BaseEdit NewEditor();

        public virtual IBaseEdit CreateEditor(bool assignEditorSettings, IDefaultEditorViewInfo defaultViewInfo, EditorOptimizationMode optimizationMode)
        {
            // All three arguments are ignored, so no settings reach the returned editor; in
            // DevExpress, passing true for assignEditorSettings copies the settings onto the new
            // editor.
            return NewEditor();
        }
    }

    /// <summary>Settings of a drop-down list: its items and an optional input mask.</summary>
    public class ComboBoxEditSettings : BaseEditSettings
    {
        public System.Collections.IEnumerable ItemsSource { get; set; }
        public bool IsEnabled { get; set; } = true;
        public string Mask { get; set; }
        public MaskType MaskType { get; set; }
        /// <summary>
        /// Combo box settings give a ListBoxEdit here, and ItemsSource, IsEnabled and the mask are
        /// not passed to it; DevExpress creates a ComboBoxEdit drop-down for them.
        /// </summary>
        protected override BaseEdit NewEditor() { return new ListBoxEdit(); }
    }

    public class ListBoxEditSettings : BaseEditSettings
    {
        protected override BaseEdit NewEditor() { return new ListBoxEdit(); }
    }
}
