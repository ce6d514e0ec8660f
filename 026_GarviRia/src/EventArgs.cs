using System;

namespace GarviRia
{
    /// <summary>Raised by the preview when it zooms in or out.</summary>
    public class ZoomEventArgs : EventArgs
    {
        public double Zoom { get; set; }
    }

    /// <summary>Raised by the preview when it pans.</summary>
    public class PanEventArgs : EventArgs
    {
        public double HorizontalOffset { get; set; }
        public double VerticalOffset { get; set; }
    }

    /// <summary>Raised by the preview when an annotation has been placed.</summary>
    public class AnnotationEventArgs : EventArgs
    {
        public Annotation Annotation { get; set; }
    }
}
