/*
 * Drags a ConstrainROI around its canvas without letting it leave its bounding box. Each drag step
 * shifts the canvas position by the mouse change, clamps it, and publishes the new geometry on the
 * application's message hub. The end of the drag publishes a final event flagged with bDragDone
 * and isMove true.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using GarviRia;

namespace DiagramDesigner
{
    /// <summary>
    /// A move thumb class derived from <see cref="Thumb"/>.
    /// </summary>
    public class MoveThumb : Thumb
    {
        public MoveThumb()
        {
            // Both handlers read the ROI from DataContext, so the thumb only acts when its data
            // context is a ConstrainROI.
            DragDelta += new DragDeltaEventHandler(this.MoveThumb_DragDelta);
            this.DragCompleted += new DragCompletedEventHandler(this.ResizeThumb_DragCompleted);
        }

        private void ResizeThumb_DragCompleted(object sender, DragCompletedEventArgs e)
        {
            ConstrainROI designerItem = this.DataContext as ConstrainROI;
            ((App)App.Current).messageHub.Publish(new RoiEvents() { bDragDone = true, left = Canvas.GetLeft(designerItem), top = Canvas.GetTop(designerItem), width = designerItem.Width, id = designerItem.id, height = designerItem.Height, isMove = true });
        }

        private void MoveThumb_DragDelta(object sender, DragDeltaEventArgs e)
        {
            ConstrainROI designerItem = this.DataContext as ConstrainROI;
            // Nothing happens when DataContext is not a ConstrainROI; otherwise the intermediate
            // event published at the end leaves bDragDone unset.
            if (designerItem != null)
            {
                double left = Canvas.GetLeft(designerItem) + e.HorizontalChange;
                double top = Canvas.GetTop(designerItem) + e.VerticalChange;
                double width = designerItem.Width;
                // Each axis is clamped only when it moved; e.g. with bounding box left 10, right
                // 110 and width 30, a requested left of 95 becomes 80 so the right edge stays at
                // 110.
                if (e.HorizontalChange != 0)
                {
                    if (left < designerItem.boundingBox.Left)
                        left = designerItem.boundingBox.Left;
                    else
                        if ((width + left) > designerItem.boundingBox.BottomRight.X)
                    {
                        left = designerItem.boundingBox.BottomRight.X - (width);
                    }
                    Canvas.SetLeft(designerItem, left);

                }
                if (e.VerticalChange != 0)
                {
                    // Same clamping vertically, using the ROI's height against the box's top and
                    // bottom.
                    if (top < designerItem.boundingBox.Top)
                        top = designerItem.boundingBox.Top;
                    else
                        if ((top + designerItem.Height) > designerItem.boundingBox.BottomRight.Y)
                        top = designerItem.boundingBox.BottomRight.Y - designerItem.Height;
                    Canvas.SetTop(designerItem, top);
                }
                ((App)App.Current).messageHub.Publish(new RoiEvents() { left = Canvas.GetLeft(designerItem), top = Canvas.GetTop(designerItem), width = width, height = designerItem.Height, id = designerItem.id });
            }
        }
    }
}
