/*
 * Shows a splash window whose progress bar advances one step per Increment call, from any thread,
 * and stops at 320 steps.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;

namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for SplashBox.xaml
    /// </summary>
    public partial class SplashBox :Window
    {
        public SplashBox()
        {
            InitializeComponent();
            this.progressBar.Maximum = 320;
        }

        public void Increment()
        {
            // Invoke runs the step on the window's dispatcher thread and blocks the caller until
            // it runs at SystemIdle, the lowest priority.
            this.Dispatcher.Invoke(DispatcherPriority.SystemIdle, new Action(() =>
            {
                if (this.progressBar.Value < this.progressBar.Maximum)
                {
                    this.progressBar.Value += 1;
                }
            }));
        }
    }
}
