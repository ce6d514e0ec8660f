/*
 * Converts a region of interest between the on-screen box and the values shown in text boxes, and
 * starts corner drags of that box on the canvases in MeasurementCanvases. The two corner press
 * handlers record the canvas that was pressed and snapshot the box's left, top, width and height.
 * They store the press point scaled into CurrentRoiRect units and raise a pair of edge flags,
 * which also block a second handle from starting. RoiBoxToTextBox and TextBoxToRoiBox branch on
 * Rotation and the two flip flags, and for each handled combination each undoes the other, apart
 * from the lower-bound clamp that only TextBoxToRoiBox applies. Both read CurrentRoiRect's width
 * and height as the extent to mirror against, so that array must hold current values before either
 * is called.
 */
using PixeLINK;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using System.ComponentModel;

namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for Preview.xaml
    /// </summary>
    public partial class Preview : UserControl, INotifyPropertyChanged
    {
        /// <summary>
        /// Starts a drag on this corner, which moves the right and bottom edges together; the guard
        /// ignores the press while either edge is already being dragged, so a second handle cannot
        /// take over mid-drag.
        /// </summary>
        private void cornerRectangleTwo_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // The index is fetched before the guard and used only inside it, so a press that the
            // guard rejects still pays for the lookup but changes no state.
            int index = canvasController.GetCanvasIndex(sender);

            if (!RightLineMouseDown && !BottomLineMouseDown)
            {
                // Written only when the press is accepted, so a rejected press leaves the canvas
                // index from the drag already in progress untouched.
                clickedCanvasIndex = index;

                // Snapshot the box before the drag so later mouse moves can be applied as offsets
                // from these starting values rather than accumulating.
                startHeight = roiBox.Height;
                startTop = roiBox.Top;
                startWidth = roiBox.Width;
                startLeft = roiBox.Left;
                // Scale the mouse position from canvas units to camera units by the ratio of ROI
                // size to canvas size. Example: ROI width 2000 on an 800-wide canvas maps x = 400
                // to 1000. A zero canvas width or height would produce infinity or NaN here.
                Point p = new Point(((e.GetPosition(MeasurementCanvases[index]).X) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH]) / MeasurementCanvases[index].Width, ((e.GetPosition(MeasurementCanvases[index]).Y) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]) / MeasurementCanvases[index].Height);
                // The start point is kept in the scaled units, not canvas units, so any later
                // position compared against it has to be scaled by the same width and height
                // ratios or the offsets will be off by that factor.
                mouseStartPosition = p;
                // Both flags are set together, and the guard above tests this same pair, so they
                // must be cleared together when the drag ends or this corner stays locked.
                RightLineMouseDown = true;
                BottomLineMouseDown = true;
            }
        }
        /// <summary>
        /// Same as the other corner handler, but this corner moves the left and bottom edges,
        /// guarded on that pair of flags.
        /// </summary>
        private void cornerRectangleThree_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            
            // The bottom flag is shared with the other corner, so while that corner's drag holds
            // right and bottom, BottomLineMouseDown is true and this press is ignored.
            if (!LeftLineMouseDown && !BottomLineMouseDown)
            {

                // The canvas index is looked up only after the guard, unlike the other corner, so
                // an ignored press does no lookup at all.
                int index = canvasController.GetCanvasIndex(sender);
                // The same index selects the canvas for both the mouse position and the size
                // ratios below, so the press point is measured and scaled against one canvas.
                clickedCanvasIndex = index;
                startHeight = roiBox.Height;
                startTop = roiBox.Top;
                startWidth = roiBox.Width;
                startLeft = roiBox.Left;
                // Same scaling as the other corner. Example: ROI height 1500 on a 600-high canvas
                // turns y = 300 into 300 * 1500 / 600 = 750.
                Point p = new Point(((e.GetPosition(MeasurementCanvases[index]).X) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH]) / MeasurementCanvases[index].Width, ((e.GetPosition(MeasurementCanvases[index]).Y) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]) / MeasurementCanvases[index].Height);
                mouseStartPosition = p;
                // Left and bottom are raised as a pair, matching the pair tested by the guard
                // above; the right and top flags are left as they were.
                LeftLineMouseDown = true;
                BottomLineMouseDown = true;
            }
       }

        /// <summary>
        /// Maps the on-screen ROI box to the values shown in the text boxes, applying Rotation and
        /// the two flips; a Rotation other than 0, 90, 180 or 270 matches no branch and returns
        /// four zeros.
        /// </summary>
        public float[] RoiBoxToTextBox(float[] roiBoxValues)
        {
            // A new four-slot array is built each call, so the caller's array is not written to;
            // every FEATURE_ROI_PARAM index must fall in 0 to 3 or the writes throw
            // IndexOutOfRangeException.
            float[] values = new float[4];
            // Each rotation block covers all four flip combinations; at 0 and 90 the unflipped
            // case is tested first and at 180 and 270 the doubly flipped case is, but no
            // combination is missed either way.
            if (Rotation == 0)
            {
                if (!FlippedHorizontal && !FlippedVertical)
                {
                    // Identity case: with no rotation and no flip the box values and the text
                    // values are the same numbers.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else if (FlippedVertical && !FlippedHorizontal)
                {
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    // A vertical flip mirrors the top edge: new top = frame height - top - height.
                    // Example: frame height 1000, top 100, height 300 gives 600, so the box keeps
                    // its size and only moves.
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else if (!FlippedVertical && FlippedHorizontal)
                {
                    // A horizontal flip mirrors the left edge the same way: new left = frame width
                    // - left - width.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else
                {
                    // Both flips at rotation 0 mirror both axes. Example: CurrentRoiRect 2000 by
                    // 1000 and a box at left 100, top 100, width 400, height 300 give left 1500
                    // and top 600.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
            }
            else if (Rotation == 90)
            {
                if (!FlippedHorizontal && !FlippedVertical)
                {
                    // At 90 degrees the axes swap: the new left is measured from the far edge of
                    // the box's vertical span, and width and height trade places. Example: frame
                    // height 1000, top 100, height 300 gives left 600.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    // Top is copied from the box's left without mirroring, so in this branch only
                    // the coordinate that came from top is measured from the far side.
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    // Width and height trade places in every 90 and 270 branch, so a box 400 wide
                    // and 300 high reads as 300 wide and 400 high.
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else if (FlippedVertical && !FlippedHorizontal)
                {
                    // With a vertical flip at 90 both new coordinates are mirrored, left against
                    // CurrentRoiRect height and top against CurrentRoiRect width. Example: extent
                    // 2000 by 1000, box left 100, top 100, width 400, height 300 give left 600 and
                    // top 1500.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else if (!FlippedVertical && FlippedHorizontal)
                {
                    // A horizontal flip at 90 removes all mirroring and leaves a plain transpose:
                    // left and top swap, and so do width and height.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else
                {
                    // With both flips only top is mirrored, the reverse of the unflipped 90 case,
                    // where only left is.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
            }
            else if (Rotation == 180)
            {
                // At 180 degrees both flips cancel the rotation, so the values pass through
                // unchanged, matching the unflipped case at rotation 0.
                if (FlippedHorizontal && FlippedVertical)
                {
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else if (!FlippedVertical && FlippedHorizontal)
                {
                    // At 180 degrees one flip cancels the rotation on its own axis, so only the
                    // other axis is mirrored; a horizontal flip here therefore mirrors top, not
                    // left.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else if (FlippedVertical && !FlippedHorizontal)
                {
                    // Example: CurrentRoiRect width 2000 with box left 100 and width 400 gives
                    // left 1500, while top passes through unchanged.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else
                {
                    // With no flips, a 180 degree turn mirrors both axes, the same as both flips
                    // at rotation 0.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
            }
            else if (Rotation == 270)
            {
                // At 270 degrees each flip combination uses the same mapping as a different
                // combination at 90 degrees, because the extra half turn acts like flipping both
                // axes.
                if (FlippedHorizontal && FlippedVertical)
                {
                    // Same formulas as the unflipped case at 90: left mirrored against
                    // CurrentRoiRect height, top copied from the box's left.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else if (!FlippedVertical && FlippedHorizontal)
                {
                    // Same formulas as the vertical-flip case at 90, so both coordinates are
                    // mirrored.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else if (FlippedVertical && !FlippedHorizontal)
                {
                    // Same plain transpose as the horizontal-flip case at 90.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else
                {
                    // Same formulas as the doubly flipped case at 90, so only top is mirrored
                    // against CurrentRoiRect width.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT] - roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = roiBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
            }
            // No clamping happens here, so a box that reaches past CurrentRoiRect's extent yields
            // a negative left or top in the returned values.
            return values;
        }

        /// <summary>
        /// Maps camera-frame values typed in the text boxes back to the on-screen ROI box; the
        /// output slot order is left, top, width, height via the FEATURE_ROI_PARAM indices, and
        /// Rotation values other than 0, 90, 180 or 270 leave all four at zero before the minimum
        /// clamp is applied.
        /// </summary>
        public float[] TextBoxToRoiBox(float[] textBoxValues)
        {
            // A new array each call; for a Rotation that matches no branch, the zero left and top
            // are then lifted by the clamp below to minLeft and minTop whenever those minima are
            // zero or more.
            float[] values = new float[4];
            if (Rotation == 0)
            {
                // Identity case, the same as the unrotated, unflipped case of RoiBoxToTextBox.
                if (!FlippedHorizontal && !FlippedVertical)
                {
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else if (FlippedVertical && !FlippedHorizontal)
                {
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    // Mirroring one axis is its own inverse, so this uses the same formula as the
                    // matching branch of RoiBoxToTextBox. Example: height 1000, typed top 600 and
                    // height 300 give top 100.
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else if (!FlippedVertical && FlippedHorizontal)
                {
                    // Example: CurrentRoiRect width 2000 with typed left 1500 and width 400 gives
                    // left 100, undoing the horizontal mirror.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else
                {
                    // Both axes mirrored, undoing the doubly flipped case at rotation 0 in
                    // RoiBoxToTextBox.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
            }
            else if (Rotation == 90)
            {
                // Round trip at 90 with no flip and CurrentRoiRect height 1000: a box at left 50,
                // top 100, width 400, height 300 becomes text left 600, top 50, width 300, height
                // 400, and this branch turns that back into left 50 and top 1000 - 300 - 600 =
                // 100.
                if (!FlippedHorizontal && !FlippedVertical)
                {
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    // A 90 degree turn swaps axes, so the box's left becomes its top and its
                    // extent moves to the other axis. Example: frame height 1000, typed left 100
                    // and width 200 give top 1000 - 200 - 100 = 700.
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else if (FlippedVertical && !FlippedHorizontal)
                {
                    // Both axes are swapped and mirrored. Example: CurrentRoiRect width 2000 with
                    // typed top 1500 and typed height 400 gives left 100.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else if (!FlippedVertical && FlippedHorizontal)
                {
                    // Plain transpose, which is its own inverse, so it matches the horizontal-flip
                    // case at 90 in RoiBoxToTextBox.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else
                {
                    // Only left is mirrored here, undoing the branch in RoiBoxToTextBox where only
                    // top is.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
            }
            else if (Rotation == 180)
            {
                // The doubly flipped case is tested first, so the pass-through is matched before
                // either single-flip case is tried.
                if (FlippedHorizontal && FlippedVertical)
                {
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else if (!FlippedVertical && FlippedHorizontal)
                {
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    // A horizontal flip at 180 mirrors top, not left, the same rule
                    // RoiBoxToTextBox uses for this combination.
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else if (FlippedVertical && !FlippedHorizontal)
                {
                    // A vertical flip at 180 mirrors left and keeps top as typed.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
                else
                {
                    // No flips at 180 mirrors both axes, the same as both flips at rotation 0.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                }
            }
            else if (Rotation == 270)
            {
                if (FlippedHorizontal && FlippedVertical)
                {
                    // Same formulas as the unflipped case at 90 in this method.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else if (!FlippedVertical && FlippedHorizontal)
                {
                    // Same formulas as the vertical-flip case at 90, both coordinates swapped and
                    // mirrored.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else if (FlippedVertical && !FlippedHorizontal)
                {
                    // Same plain transpose as the horizontal-flip case at 90.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                }
                else
                {
                    // Same formulas as the doubly flipped case at 90, with only left mirrored.
                    values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - textBoxValues[(int)Constants.FEATURE_ROI_PARAM_TOP];
                    values[(int)Constants.FEATURE_ROI_PARAM_TOP] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_LEFT];
                    values[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    values[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = textBoxValues[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                } 
            }
            // Clamp only the lower bound; left and top at or below minLeft/minTop snap to that
            // minimum, while width, height and the far edges are never clamped here, so a box can
            // still extend past the frame.
            if (values[(int)Constants.FEATURE_ROI_PARAM_LEFT] <= minLeft)
            {
                // Only left moves and width is kept, so the box shifts instead of shrinking.
                // Example: minLeft 0 and a computed left of -50 give left 0, moving the right edge
                // 50 units right as well.
                values[(int)Constants.FEATURE_ROI_PARAM_LEFT] = (float)minLeft;
            }
            // Top is clamped independently of left; because only this method clamps, a round trip
            // from box to text and back can still move a box whose top started below minTop.
            if (values[(int)Constants.FEATURE_ROI_PARAM_TOP] <= minTop)
            {
                values[(int)Constants.FEATURE_ROI_PARAM_TOP] = (float)minTop;
            }
            // The result is returned only; nothing here writes it to roiBox or CurrentRoiRect, so
            // the caller must apply it.
            return values;
        }
    }
}
