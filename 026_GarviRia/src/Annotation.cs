using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace GarviRia
{
    /// <summary>
    /// A text placed on the image; Position is in image pixels, Element is what the preview shows.
    /// </summary>
    public class Annotation
    {
        private bool selected;

        public Annotation()
        {
            Element = new TextBlock { FontSize = 16 };
        }

        public TextBlock Element { get; private set; }
        public Point Position { get; set; }

        public string Text
        {
            get { return Element.Text; }
            set { Element.Text = value; }
        }

        public Color Colour
        {
            get { return ((SolidColorBrush)Element.Foreground).Color; }
            set { Element.Foreground = new SolidColorBrush(value); }
        }

        /// <summary>
        /// A selected annotation is underlined; Delete removes the selected ones.
        /// </summary>
        public bool Selected
        {
            get { return selected; }
            set
            {
                selected = value;
                Element.TextDecorations = value ? TextDecorations.Underline : null;
            }
        }
    }

    /// <summary>
    /// A marker on the image. The preview keeps a list of them; nothing adds to it yet.
    /// </summary>
    public class Marker
    {
    }
}
