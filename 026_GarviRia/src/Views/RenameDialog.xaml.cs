/*
 * A modal window that shows one question as the group header and exposes the typed text through
 * Answer. Clicking OK or pressing Return sets DialogResult to true, which the caller checks before
 * reading Answer.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for RenameDialog.xaml
    /// </summary>
    public partial class RenameDialog : Window
    {
        public string Answer { get { return txtAnswer.Text; } }

        public RenameDialog(string question, string defaultAnswer = "")
        {
            InitializeComponent();
            GroupBox.Header = question;
            txtAnswer.Text = defaultAnswer;
        }

        private void RenameDialog_Loaded(object sender, RoutedEventArgs e)
        {
            // The dialog is centered over the main window using its own actual size, which is
            // known only after it loads, and it takes the main window's title and icon.
            Window owner = Application.Current.MainWindow;
            Left = owner.Left + (owner.Width - this.ActualWidth) / 2;
            Top = owner.Top + (owner.Height - this.ActualHeight) / 2;
            Title = owner.Title;
            Icon = owner.Icon;
        }

        private void btnDialogOk_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = true;
        }

        /// <summary>
        /// Selection and focus wait until the content is rendered, so the preset answer is
        /// highlighted and typing replaces it.
        /// </summary>
        private void Window_ContentRendered(object sender, EventArgs e)
        {
            txtAnswer.SelectAll();
            txtAnswer.Focus();
        }

        private void txtAnswer_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return) this.DialogResult = true;
        }
    }
}
