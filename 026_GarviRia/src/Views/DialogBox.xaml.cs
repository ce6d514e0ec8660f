/*
 * Shows a modal message box whose text, title, system icon and set of buttons are chosen by the
 * caller, and reports which choice was made through Result. Each constructor funnels into
 * CreateDialogBox, which builds the XAML content, picks a title and shows only the buttons that
 * belong to the requested DialogBoxButton. A button click records its result and sets
 * DialogResult, which ends the dialog. Window_Closed then fills in a result only when no button
 * was pressed, so closing with the X button still yields an answer.
 */
using System.Windows;
using System.Windows.Interop;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using SystemIcons = System.Drawing.SystemIcons;

namespace GarviRia.Views;

/// <summary>
/// Interaction logic for DialogBox.xaml
/// </summary>
public partial class DialogBox
{
    // Store if a button was pressed or the dialog was closed using the X button
    private bool buttonPressed = false;

    /// <summary>
    /// Kept from construction so Window_Closed can choose the result that fits the button set when
    /// the dialog is closed without a click.
    /// </summary>
    private DialogBoxButton Button;

    public DialogBox(string messageText, DialogBoxButton button, DialogBoxImage image)
    {
        this.CreateDialogBox(messageText, null, button, image);
    }

    /// <summary>
    /// Same as the caption overload; the title is set here and again through CreateDialogBox, so
    /// the visible title is the given one.
    /// </summary>
    public DialogBox(string messageText, DialogBoxButton button, DialogBoxImage image, string title)
    {
        this.Title = title;
        this.CreateDialogBox(messageText, title, button, image);
    }

    public DialogBox(string messageText, string caption, DialogBoxButton button, DialogBoxImage image)
    {
        this.CreateDialogBox(messageText, caption, button, image);
    }

    /// <summary>
    /// InitializeComponent must run first because every following line touches named XAML elements
    /// (icon, text and the four buttons).
    /// </summary>
    private void CreateDialogBox(string messageText, string caption, DialogBoxButton button, DialogBoxImage image)
    {
        this.InitializeComponent();
        this.icon.Source = ConvertToImageSource(SystemIcons.Question);
        this.text.Text = messageText;
        if (caption != null)
        {
            this.Title = caption;
        }
        else
        {
            // With no caption, the main window's title is reused, so
            // Application.Current.MainWindow has to exist when the dialog is built.
            var owner = Application.Current.MainWindow;
            this.Title = owner.Title;
        }
        this.icon.Source = this.ConvertToImageSource(image);

        // Hide all of the buttons. Which buttons to display will be determined below.
        this.btnDialogOk.Visibility = Visibility.Collapsed;
        this.btnDialogYes.Visibility = Visibility.Collapsed;
        this.btnDialogNo.Visibility = Visibility.Collapsed;
        this.btnDialogCancel.Visibility = Visibility.Collapsed;

        // Each branch returns right after making its buttons visible; only an unrecognised value
        // reaches the OK fallback below.
        this.Button = button;
        if (button == DialogBoxButton.OK)
        {
            this.btnDialogOk.Visibility = Visibility.Visible;
            return;
        } 
        else if (button == DialogBoxButton.OKCancel)
        {
            this.btnDialogOk.Visibility = Visibility.Visible;
            this.btnDialogCancel.Visibility = Visibility.Visible;
            return;
        }
        else if (button == DialogBoxButton.YesNo)
        {
            this.btnDialogYes.Visibility = Visibility.Visible;
            this.btnDialogNo.Visibility = Visibility.Visible;
            return;
        }
        else if (button == DialogBoxButton.YesNoCancel)
        {
            this.btnDialogYes.Visibility = Visibility.Visible;
            this.btnDialogNo.Visibility = Visibility.Visible;
            this.btnDialogCancel.Visibility = Visibility.Visible;
            return;
        }

        // If the button parameter is not understood, how about we set it to OK!
        this.btnDialogOk.Visibility = Visibility.Visible;
        return;
    }

    /// <summary>
    /// Runs after layout, so ActualWidth and ActualHeight hold the dialog's real size for centring.
    /// </summary>
    private void Window_Loaded(object sender, RoutedEventArgs e)
    {
        Window owner = Application.Current.MainWindow;
        // Center the dialog on the main PixeLINK-Capture window
        double left = owner.Left + ((owner.Width - this.ActualWidth) / 2);
        double top = owner.Top + ((owner.Height - this.ActualHeight) / 2);
        this.Left = left;
        this.Top = top;

        // Use the main window's icon
        this.Icon = owner.Icon;
    }

    /// <summary>
    /// Int32Rect.Empty converts the whole icon rather than a cropped region.
    /// </summary>
    private static ImageSource ConvertToImageSource(System.Drawing.Icon icon)
    {
        return Imaging.CreateBitmapSourceFromHIcon(
            icon.Handle, 
            System.Windows.Int32Rect.Empty, 
            BitmapSizeOptions.FromEmptyOptions());
    }

    /// <summary>
    /// Set by a button handler, or by Window_Closed when the dialog is closed without a click.
    /// </summary>
    public DialogBoxResult Result { get; set; }

    /// <summary>
    /// None maps to the generic application icon rather than to no image, so the icon element is
    /// never left empty.
    /// </summary>
    private ImageSource ConvertToImageSource(DialogBoxImage image)
    {
        if (image == DialogBoxImage.None)
        {
            return ConvertToImageSource(SystemIcons.Application);
        }
        else if (image == DialogBoxImage.Asterisk)
        {
            return ConvertToImageSource(SystemIcons.Asterisk);
        }
        else if (image == DialogBoxImage.Error)
        {
            return ConvertToImageSource(SystemIcons.Error);
        }
        else if (image == DialogBoxImage.Exclamation)
        {
            return ConvertToImageSource(SystemIcons.Exclamation);
        }
        else if (image == DialogBoxImage.Hand)
        {
            return ConvertToImageSource(SystemIcons.Hand);
        }
        else if (image == DialogBoxImage.Question)
        {
            return ConvertToImageSource(SystemIcons.Question);
        }
        else if (image == DialogBoxImage.Shield)
        {
            return ConvertToImageSource(SystemIcons.Shield);
        }
        else if (image == DialogBoxImage.Warning)
        {
            return ConvertToImageSource(SystemIcons.Warning);
        }
        else if (image == DialogBoxImage.WinLogo)
        {
            return ConvertToImageSource(SystemIcons.WinLogo);
        }
        // Any value not matched above falls back to the Asterisk icon.
        return ConvertToImageSource(SystemIcons.Asterisk);
    }

    /// <summary>
    /// Setting DialogResult on a window shown with ShowDialog closes it, and that close raises
    /// Window_Closed; buttonPressed stops that handler from overwriting the result chosen here.
    /// </summary>
    private void btnDialogOk_Click(object sender, RoutedEventArgs e)
    {
        this.buttonPressed = true;
        this.Result = DialogBoxResult.OK;
        DialogResult = true;
    }

    private void btnDialogCancel_Click(object sender, RoutedEventArgs e)
    {
        this.buttonPressed = true;
        this.Result = DialogBoxResult.Cancel;
        DialogResult = true;
    }

    private void btnDialogYes_Click(object sender, RoutedEventArgs e)
    {
        this.buttonPressed = true;
        this.Result = DialogBoxResult.Yes;
        DialogResult = true;
    }

    private void btnDialogNo_Click(object sender, RoutedEventArgs e)
    {
        this.buttonPressed = true;
        this.Result = DialogBoxResult.No;
        DialogResult = true;
    }

    /// <summary>
    /// Picks the least committing answer for the shown buttons: OK when OK is the only choice, No
    /// for Yes/No, and Cancel whenever a Cancel button exists.
    /// </summary>
    private void Window_Closed(object sender, System.EventArgs e)
    {
        if (!this.buttonPressed)
        {
            if (Button == DialogBoxButton.OK)
            {
                this.Result = DialogBoxResult.OK;
            }
            else if (Button == DialogBoxButton.OKCancel)
            {
                this.Result = DialogBoxResult.Cancel;
            }
            else if (Button == DialogBoxButton.YesNo)
            {
                this.Result = DialogBoxResult.No;
            }
            else if (Button == DialogBoxButton.YesNoCancel)
            {
                this.Result = DialogBoxResult.Cancel;
            }
            else
            {
                // An unrecognised button value shows only OK, yet closing without a click reports
                // Cancel here.
                this.Result = DialogBoxResult.Cancel;
            }
        }
    }
}
