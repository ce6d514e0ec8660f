/*
 * Shows a popup for a given preview's annotation control, placed near the top right of the primary
 * screen, and wires the preview and control to each other; closing it runs the callback, then
 * disposes the control.
 */
using System;
using System.Windows;

namespace GarviRia.Views
{
    public partial class AnnotationPopup
    {
        public Action AnnotationClosedCallback { get; set; }
        public AnnotationPopup(Preview preview)
        {
            this.SourceInitialized += (x, y) => this.HideMinimizeAndMaximizeButtons();
            this.Owner = System.Windows.Application.Current.MainWindow;
            this.WindowStartupLocation = WindowStartupLocation.Manual;
            // The left edge sits 400 units in from the primary screen's right edge.
            this.Left = SystemParameters.PrimaryScreenWidth - 400d;
            this.Top = 100;
            this.InitializeComponent();
            // This runs after InitializeComponent, which creates annotationControl.
            this.annotationControl.PreviewControl = preview;
            preview.AnnotationControl = this.annotationControl;
            this.Title = preview.activeCam.CameraName;
        }

        private void Window_Closed(object sender, EventArgs e)
        {
            // The callback runs before Dispose, so its handler still sees a live control.
            this.AnnotationClosedCallback?.Invoke();
            this.annotationControl.Dispose();
        }
    }
}
