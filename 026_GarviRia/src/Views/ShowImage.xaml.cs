/*
 * Shows a window whose image element displays a bitmap decoded from an in-memory byte array, sized
 * to 700 by 700.
 */
using System.Windows;
using System.IO;
using System.Windows.Media.Imaging;


namespace GarviRia.Views
{
  public partial class ShowImage : Window
  {
    public ShowImage()
    {
      InitializeComponent();
    }

    public void DisplayBits(byte[] FormattedBuf)
    {
      var bmp = new BitmapImage();
      using (var ms = new MemoryStream(FormattedBuf))
      {
        bmp.BeginInit();
        bmp.StreamSource = ms;
        // OnLoad decodes the whole image during EndInit, so the bitmap stays usable after the
        // using block disposes the stream.
        bmp.CacheOption = BitmapCacheOption.OnLoad;
        bmp.EndInit();
      }
      still.Height = 700;
      still.Width = 700;
      still.Source = bmp;
    }

    private void okButton_Click(object sender, RoutedEventArgs e)
    {

    }

    private void cancelButton_Click(object sender, RoutedEventArgs e)
    {

    }

  }
}
