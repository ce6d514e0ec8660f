/*
 * Resizes a ConstrainROI from whichever edge or corner the thumb is aligned to, keeping it inside
 * its bounding box and no smaller than its ROI minimum size. Each drag step first handles the
 * vertical alignment (Top or Bottom), then the horizontal one (Left or Right), adjusting canvas
 * position and size. Several bounds checks return early and skip the rest of the step, including
 * the publish. Otherwise the current geometry goes out on the application's message hub. The end
 * of the drag publishes a final event with isMove false, so listeners can tell a resize from a
 * move.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using GarviRia;

namespace DiagramDesigner
{
    /// <summary>
    /// A thumb class derived from <see cref="Thumb"/> used to support resize.
    /// </summary>
    public class ResizeThumb : Thumb
    {
        public ResizeThumb()
        {
            this.DragDelta += new DragDeltaEventHandler(this.ResizeThumb_DragDelta);
            this.DragCompleted += new DragCompletedEventHandler(this.ResizeThumb_DragCompleted);
        }

        /// <summary>
        /// Runs once when the mouse is released; bDragDone marks the published geometry as final.
        /// </summary>
        private void ResizeThumb_DragCompleted(object sender, DragCompletedEventArgs e)
        {
            ConstrainROI designerItem = this.DataContext as ConstrainROI;
            ((App)App.Current).messageHub.Publish(new RoiEvents() { bDragDone = true, left = Canvas.GetLeft(designerItem), top = Canvas.GetTop(designerItem), width = designerItem.Width, id = designerItem.id, height = designerItem.Height, isMove = false });
        }

        private void ResizeThumb_DragDelta(object sender, DragDeltaEventArgs e)
        {
            ConstrainROI designerItem = this.DataContext as ConstrainROI;
          
            // Holds the edge computed in the current step; -1 only means not yet computed.
            double top = -1;
            if (designerItem != null)
            {
                double deltaVertical, deltaHorizontal;

                // Alignment comes from the thumb itself, so an axis aligned Stretch or Center
                // leaves that dimension unchanged.
                switch (VerticalAlignment)
                {
                    case VerticalAlignment.Bottom:
                        deltaVertical = e.VerticalChange;
                        // Dragging the bottom edge up shrinks the height by the drag distance,
                        // floored at ROIminHeight; e.g. height 50, drag -20, minimum 40 gives 40,
                        // not 30.
                        if (deltaVertical < 0)
                        {
                            deltaVertical = Math.Abs(deltaVertical);
                            if (designerItem.Height - deltaVertical < designerItem.ROIminHeight)
                            {
                                designerItem.Height = designerItem.ROIminHeight;
                             }
                            else
                            designerItem.Height -= deltaVertical;
                            
                        }
                        else
                        {
                            // Dragging down computes the new bottom edge and abandons the whole
                            // step if it would reach the box's bottom, so the horizontal part and
                            // the publish are skipped too.
                            top = Canvas.GetTop(designerItem) + designerItem.Height + deltaVertical;
                            if (top >= designerItem.boundingBox.BottomRight.Y)
                                return;
                            Canvas.SetBottom(designerItem, top);
                            designerItem.Height += deltaVertical;
                        }
                        break;
                    case VerticalAlignment.Top:
                        // The change is capped by ActualHeight minus MinHeight; e.g. ActualHeight
                        // 60, MinHeight 20 and a drag of 50 gives a delta of 40.
                        deltaVertical = Math.Min(e.VerticalChange, designerItem.ActualHeight - designerItem.MinHeight);
                        top =  Canvas.GetTop(designerItem) + deltaVertical;
                        // Reaching the top of the bounding box pins the ROI's top there and ends
                        // the step without resizing.
                        if (Canvas.GetTop(designerItem) + deltaVertical <= designerItem.boundingBox.Top) 
                        {
                            Canvas.SetTop(designerItem, designerItem.boundingBox.Top);
                            return;
                        }
                        else
                                if (designerItem.Height - deltaVertical >= designerItem.ROIminHeight)
                            Canvas.SetTop(designerItem, Canvas.GetTop(designerItem) + deltaVertical);
                            // The top moves only when the resulting height stays at or above
                            // ROIminHeight; otherwise the height is set to that minimum.
                            if (designerItem.Height - deltaVertical < designerItem.ROIminHeight)
                        {
                        designerItem.Height = designerItem.ROIminHeight;
                        }
                        else
                        designerItem.Height -= deltaVertical;
                        break;
                }
                switch (HorizontalAlignment)
                {
                    case HorizontalAlignment.Left:
                        deltaHorizontal = Math.Min(e.HorizontalChange, designerItem.ActualWidth - designerItem.MinWidth);

                        var left = Canvas.GetLeft(designerItem) + deltaHorizontal;
                        // A left edge within one unit of the box's left ends the step with no
                        // change.
                        if (Canvas.GetLeft(designerItem) + deltaHorizontal <= designerItem.boundingBox.Left +1)
                        {
                           return;
                        }
                        else
                            if (designerItem.Width - deltaHorizontal >= designerItem.ROIminWidth)
                            {
                                Canvas.SetLeft(designerItem, left);

                        }
                        // Width shrinks by the delta as the left edge moves right, floored at
                        // ROIminWidth.
                        if (designerItem.Width - deltaHorizontal < designerItem.ROIminWidth)
                            designerItem.Width = designerItem.ROIminWidth;
                        else
                            designerItem.Width -= deltaHorizontal;
                         break;
                    case HorizontalAlignment.Right:
                        deltaHorizontal = Math.Min(e.HorizontalChange, designerItem.ActualWidth - designerItem.MinWidth);
                        // If the right edge would pass a point two units short of the box's right,
                        // the width is set so the ROI ends one unit past that right coordinate;
                        // e.g. box right 200 and left 150 give width 51.
                        if ((Canvas.GetLeft(designerItem) + deltaHorizontal + designerItem.ActualWidth) > designerItem.boundingBox.BottomRight.X-2)
                        {
                            designerItem.Width = (designerItem.boundingBox.BottomRight.X - Canvas.GetLeft(designerItem)) + 1;

                        }
                        else
                            if ((designerItem.Width + deltaHorizontal) < designerItem.ROIminWidth)
                            designerItem.Width = designerItem.ROIminWidth;
                        else
                        designerItem.Width += deltaHorizontal;
                        break;
                }
                // For ROIs with isSS set, the size is also capped at an upper limit after both
                // axes are handled.
                if((designerItem.isSS) && (designerItem.Height > designerItem.maxHeight))
                {
    
                    designerItem.Height = designerItem.maxHeight;

                }
                if ((designerItem.isSS) && (designerItem.Width > designerItem.MaxWidth))
                {

                    designerItem.Width = designerItem.MaxWidth;

                }
                ((App)App.Current).messageHub.Publish(new RoiEvents() { left = Canvas.GetLeft(designerItem), top = Canvas.GetTop(designerItem), width = designerItem.Width, height = designerItem.Height, id = designerItem.id });
            }
            // Marking the event handled stops it from reaching other drag handlers further up the
            // element tree.
            e.Handled = true;

         }

        
    }

    
}
