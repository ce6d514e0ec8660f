using System.Windows;
using System.Windows.Input;

namespace GarviRia.Views
{
    /// <summary>
    /// Pressing on the ROI box body or its two upper corners starts a move or a resize; the mouse
    /// move handler then applies the offsets from the values kept here.
    /// </summary>
    public partial class Preview
    {
        private void StartRoiBoxDrag(object sender, MouseButtonEventArgs e)
        {
            int index = canvasController.GetCanvasIndex(sender);
            clickedCanvasIndex = index;
            startHeight = roiBox.Height;
            startTop = roiBox.Top;
            startWidth = roiBox.Width;
            startLeft = roiBox.Left;
            mouseStartPosition = new Point(((e.GetPosition(MeasurementCanvases[index]).X) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH]) / MeasurementCanvases[index].Width, ((e.GetPosition(MeasurementCanvases[index]).Y) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]) / MeasurementCanvases[index].Height);
        }

        private void centerRectangle_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            if (!CenterMouseDown)
            {
                StartRoiBoxDrag(sender, e);
                CenterMouseDown = true;
            }
        }

        /// <summary>
        /// The top left corner moves the left and top edges.
        /// </summary>
        private void cornerRectangleZero_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            if (!LeftLineMouseDown && !TopLineMouseDown)
            {
                StartRoiBoxDrag(sender, e);
                LeftLineMouseDown = true;
                TopLineMouseDown = true;
            }
        }

        /// <summary>
        /// The top right corner moves the right and top edges.
        /// </summary>
        private void cornerRectangleOne_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            if (!RightLineMouseDown && !TopLineMouseDown)
            {
                StartRoiBoxDrag(sender, e);
                RightLineMouseDown = true;
                TopLineMouseDown = true;
            }
        }
    }
}
