using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace GarviRia.Views
{
    /// <summary>
    /// The annotation tools of the annotation window: switch annotating on and off, the text to
    /// place, and deleting the selected annotations.
    /// </summary>
    public class AnnotationControl : UserControl, IDisposable
    {
        public ToggleButton annotateToggleButton = new ToggleButton { Content = "Annotate" };
        private readonly TextBox annotationTextbox = new TextBox { Text = "Text" };

        public event EventHandler BeginAnnotatingEvent;
        public event EventHandler StopAnnotatingEvent;

        public AnnotationControl()
        {
            annotateToggleButton.Checked += (s, e) => BeginAnnotatingEvent?.Invoke(this, EventArgs.Empty);
            annotateToggleButton.Unchecked += (s, e) => StopAnnotatingEvent?.Invoke(this, EventArgs.Empty);
            Button delete = new Button { Content = "Delete Selected" };
            delete.Click += (s, e) => DeleteSelectedAnnotation();
            StackPanel panel = new StackPanel { Margin = new Thickness(6) };
            panel.Children.Add(annotateToggleButton);
            panel.Children.Add(new Label { Content = "Text" });
            panel.Children.Add(annotationTextbox);
            panel.Children.Add(delete);
            Content = panel;
        }

        /// <summary>
        /// The preview the annotations are placed on.
        /// </summary>
        public Preview PreviewControl { get; set; }

        public string AnnotationText
        {
            get { return annotationTextbox.Text; }
        }

        public void DeleteSelectedAnnotation()
        {
            PreviewControl?.DeleteSelectedAnnotations();
        }

        /// <summary>
        /// The window closes: annotating stops and the preview lets go of this control.
        /// </summary>
        public void Dispose()
        {
            annotateToggleButton.IsChecked = false;
            if (PreviewControl != null && PreviewControl.AnnotationControl == this)
            {
                PreviewControl.AnnotationControl = null;
            }
        }
    }
}
