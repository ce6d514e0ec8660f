/*
 * Sets or clears the tool tip of a WPF or DevExpress bar element, based on the EnableToolTips flag
 * of the running App. Every overload follows the same pattern: read the flag when called, assign
 * the given text if it is on, and assign null if it is off. The flag is only read during the call.
 * A control therefore keeps whatever tool tip it was last given until SetToolTip is called for it
 * again, so callers must repeat these calls after switching the flag.
 */
using GarviRia.ViewModels;
using GarviRia.Views;
using PixeLINK;

namespace GarviRia
{
    class ToolTipController
    {

        static public void SetToolTip(System.Windows.Controls.CheckBox checkbox, string toolTip)
        {
            // Application.Current must be an App. A different application type makes the cast
            // throw InvalidCastException, and a null Current makes the flag read throw
            // NullReferenceException.
            App app = (App)System.Windows.Application.Current;
            if (app.EnableToolTips)
                    {
                        checkbox.ToolTip = toolTip;
                    }
                    else
                    {
                        // Assigning null also removes text left by an earlier call made while tool
                        // tips were enabled.
                        checkbox.ToolTip = null;
                    }
    }
    /// <summary>
    /// CheckBox derives from ToggleButton, so a CheckBox argument binds to the more specific
    /// CheckBox overload above. Other ToggleButton types, for example a RadioButton, land here.
    /// </summary>
    static public void SetToolTip(System.Windows.Controls.Primitives.ToggleButton toggleButton, string toolTip)
    {
        App app = (App)System.Windows.Application.Current;
        if (app.EnableToolTips)
                    {
                        toggleButton.ToolTip = toolTip;
                    }
                    else
                    {
                        toggleButton.ToolTip = null;
                    }
}
/// <summary>
/// Buttons, combo boxes, sliders, text boxes and labels below each get their own overload with
/// identical logic. Only the parameter type differs.
/// </summary>
static public void SetToolTip(System.Windows.Controls.Button button, string toolTip)
{
    App app = (App)System.Windows.Application.Current;
    if (app.EnableToolTips)
                {
                    button.ToolTip = toolTip;
                }
                else
                {
                    button.ToolTip = null;
                }

}
static public void SetToolTip(System.Windows.Controls.ComboBox comboBox, string toolTip)
{
    App app = (App)System.Windows.Application.Current;
    if (app.EnableToolTips)
                {
                    comboBox.ToolTip = toolTip;
                }
                else
                {
                    comboBox.ToolTip = null;
                }

}
static public void SetToolTip(System.Windows.Controls.Slider slider, string toolTip)
{
    App app = (App)System.Windows.Application.Current;
    if (app.EnableToolTips)
                {
                    slider.ToolTip = toolTip;
                }
                else
                {
                    slider.ToolTip = null;
                }

}
static public void SetToolTip(System.Windows.Controls.TextBox textBox, string toolTip)
{
    App app = (App)System.Windows.Application.Current;
    if (app.EnableToolTips)
                {
                    textBox.ToolTip = toolTip;
                }
                else
                {
                    textBox.ToolTip = null;
                }

}
static public void SetToolTip(System.Windows.Controls.Label label, string toolTip)
{
    App app = (App)System.Windows.Application.Current;
    if (app.EnableToolTips)
                {
                    label.ToolTip = toolTip;
                }
                else
                {
                    label.ToolTip = null;
                }

}
/// <summary>
/// Panels such as StackPanel and Grid take the same handling. Their tool tip shows when the pointer
/// is over the panel's area.
/// </summary>
static public void SetToolTip(System.Windows.Controls.StackPanel stackPanel, string toolTip)
{
    App app = (App)System.Windows.Application.Current;
    if (app.EnableToolTips)
                {
                    stackPanel.ToolTip = toolTip;
                }
                else
                {
                    stackPanel.ToolTip = null;
                }

}
static public void SetToolTip(System.Windows.Controls.Grid grid, string toolTip)
{
    App app = (App)System.Windows.Application.Current;
    if (app.EnableToolTips)
                {
                    grid.ToolTip = toolTip;
                }
                else
                {
                    grid.ToolTip = null;
                }

}
/// <summary>
/// Bar items from the DevExpress toolbar library have ToolTip members of their own, so they need
/// separate overloads. BarEditItem below is handled the same way.
/// </summary>
static public void SetToolTip(DevExpress.Xpf.Bars.BarButtonItem item, string toolTip)
{
    App app = (App)System.Windows.Application.Current;
    if (app.EnableToolTips)
                {
                    item.ToolTip = toolTip;
                }
                else
                {
                    item.ToolTip = null;
                }

}
static public void SetToolTip(DevExpress.Xpf.Bars.BarEditItem item, string toolTip)
{
    App app = (App)System.Windows.Application.Current;
    if (app.EnableToolTips)
                {
                    item.ToolTip = toolTip;
                }
                else
                {
                    item.ToolTip = null;
                }

}
/// <summary>
/// TextBlock is not a Control, but it inherits ToolTip from FrameworkElement, so it gets the same
/// treatment.
/// </summary>
static public void SetToolTip(System.Windows.Controls.TextBlock textBlock, string toolTip)
{
    App app = (App)System.Windows.Application.Current;
    if (app.EnableToolTips)
                {
                    textBlock.ToolTip = toolTip;
                }
                else
                {
                    textBlock.ToolTip = null;
                }

}
/// <summary>
/// The ListBoxItem parameter is named textBlock, but the logic is unchanged.
/// </summary>
static public void SetToolTip(System.Windows.Controls.ListBoxItem textBlock, string toolTip)
{
    App app = (App)System.Windows.Application.Current;
    if (app.EnableToolTips)
                {
                    textBlock.ToolTip = toolTip;
                }
                else
                {
                    textBlock.ToolTip = null;
                }

}
/// <summary>
/// This is the last overload. A type that does not convert to one of the listed parameter types has
/// no matching SetToolTip and will not compile.
/// </summary>
static public void SetToolTip(System.Windows.Controls.Expander expander, string toolTip)
{
    App app = (App)System.Windows.Application.Current;
    if (app.EnableToolTips)
                {
                    expander.ToolTip = toolTip;
                }
                else
                {
                    expander.ToolTip = null;
                }

}
}
}
