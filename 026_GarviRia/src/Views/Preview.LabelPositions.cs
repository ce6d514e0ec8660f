/*
 * Places measurement labels and their leader lines on the preview and export canvases by scaling
 * coordinates from ROI units to canvas pixels. UpdateLabelPositions goes through each active
 * measurement canvas and matches its children to measurements by Uid. It moves the matching labels
 * and redraws or collapses the matching lines. UpdateLabelPositionsForExport does the same for one
 * label on one export canvas, adding a new line there. label_MouseLeftButtonDown records the
 * pressed measurement, its canvas and the press point in ROI units, in fields shared with the rest
 * of the class.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.ComponentModel;
using System.Windows.Threading;
using System.Windows.Interop;

using System;


using System.Linq;

using System.Windows.Shapes;
using System.Xml.Linq;


using System.Xml.Serialization;
using System.Data;

namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for Preview.xaml
    /// </summary>
    public partial class Preview : UserControl, INotifyPropertyChanged
    {

        public void UpdateLabelPositions()
        {
            
            // The one-shot flag is copied and cleared, so the mouse handlers are attached on this
            // pass only. Subscribing on every call would make each handler run several times per
            // click.
            bool addEvents = false;
            if(addLabelEvents)
            {
                addEvents = true;
                addLabelEvents = false;
            }


            // HDR mode (HdrMultipler of 2) is checked before the four-quadrant case, so it gives 2
            // canvases even if four-quadrant display is on. Otherwise 1 canvas is used.
            int numCanvases = 1;

            if (HdrMultipler == 2)
            {
                numCanvases = 2;
            }
            else if (DisplayFourQuadrant())
            {
                numCanvases = 4;
            }

            for(int j = 0; j < numCanvases; j++)
            {
                foreach (UIElement ui in MeasurementCanvases[j].Children)
                {


                    // Each measurement keeps one label Uid per canvas, indexed by j. So a child
                    // matches only the measurement whose Uid for this particular canvas equals its
                    // own.
                    foreach (Measurement m in measurementList.Where(meas => ui.Uid.Equals(meas.LabelUid[j])))
                    {
                        if (ui is Label)
                        {
                            if (addEvents)
                            {
                                (ui as Label).PreviewMouseLeftButtonDown += label_MouseLeftButtonDown;
                                (ui as Label).PreviewMouseMove += label_MouseMove;
                                (ui as Label).PreviewMouseLeftButtonUp += label_MouseLeftButtonUp;
                            }


                            // The Y offset is subtracted and the X offset added. For example, with
                            // ROI height 1000, canvas height 500, origin Y 400 and offset Y 100,
                            // the top is (400-100)/1000*500 = 150.
                            double labelTop = (m.LabelOrigin.Y - m.LabelOffset.Y) / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] * MeasurementCanvases[j].Height;
                            double labelLeft = (m.LabelOrigin.X + m.LabelOffset.X) / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] * MeasurementCanvases[j].Width;

                            Canvas.SetTop(ui, labelTop);
                            Canvas.SetLeft(ui, labelLeft);
                        }
                    }




                    // Leader lines are matched by LabelLineUid for this canvas. A nonzero offset
                    // draws the line from the label origin to the label's scaled position.
                    foreach(Measurement m in measurementList.Where(meas => ui.Uid.Equals(meas.LabelLineUid[j])))
                    {
                        if(m.LabelOffset.Y != 0 || m.LabelOffset.X != 0)
                        {
                            // Adding half the label font size moves the line's end point down,
                            // toward the label's vertical middle.
                            double offset = (controlsContainer.metrology.Content as Metrology).LabelFontSize();

                            (ui as Line).X1 = m.LabelOrigin.X / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] * MeasurementCanvases[j].Width;
                            (ui as Line).Y1 = m.LabelOrigin.Y / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] * MeasurementCanvases[j].Height;

                            (ui as Line).X2 = (m.LabelOrigin.X + m.LabelOffset.X) / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] * MeasurementCanvases[j].Width;
                            (ui as Line).Y2 = (m.LabelOrigin.Y - m.LabelOffset.Y) / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] * MeasurementCanvases[j].Height + offset / 2;
                        }
                        else
                        {
                            // With no offset the line is kept on the canvas but shrunk to a
                            // zero-length point at 0,0. A later nonzero offset can then redraw it
                            // in place.
                            if (ui.GetType() == (new Line()).GetType())
                            {
                                (ui as Line).X1 = 0;
                                (ui as Line).Y1 = 0;
                                (ui as Line).X2 = 0;
                                (ui as Line).Y2 = 0;
                            }
                        }
                    }
                }
            }




        }

        /// <summary>
        /// Uses the same scaling as the on-screen method, but against exportCanvases[index]. A new
        /// line with width 2 and the label's foreground brush is added only when an offset exists,
        /// so each call adds one more line.
        /// </summary>
        public void UpdateLabelPositionsForExport(Measurement m, Label ui, int index)
        {
            int i = index;

            double labelTop = (m.LabelOrigin.Y - m.LabelOffset.Y) / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] * exportCanvases[i].Height;
            double labelLeft = (m.LabelOrigin.X + m.LabelOffset.X) / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] * exportCanvases[i].Width;

            Canvas.SetTop(ui, labelTop);
            Canvas.SetLeft(ui, labelLeft);

            if (m.LabelOffset.Y != 0 || m.LabelOffset.X != 0)
            {
                double offset = (controlsContainer.metrology.Content as Metrology).LabelFontSize();
                Line line = new Line() { StrokeThickness = 2, Stroke = ui.Foreground };

                line.X1 = m.LabelOrigin.X / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] * exportCanvases[i].Width;
                line.Y1 = m.LabelOrigin.Y / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] * exportCanvases[i].Height;

                line.X2 = (m.LabelOrigin.X + m.LabelOffset.X) / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] * exportCanvases[i].Width;
                line.Y2 = (m.LabelOrigin.Y - m.LabelOffset.Y) / CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] * exportCanvases[i].Height + offset / 2;

                exportCanvases[i].Children.Add(line);

            }


        }


        private void label_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {

            // Looks for the sender's Uid on every canvas up to numberOfCanvases. If several
            // measurements match, the last one found sets the drag fields.
            for(int j = 0; j < numberOfCanvases; j++)
            {
                foreach (Measurement m in measurementList.Where(meas => (sender as Label).Uid.Equals(meas.LabelUid[j])))
                {
                    draggedLabel = m;
                    // Turns the press point from canvas pixels back into ROI units, which is the
                    // reverse of the scaling used to place labels.
                    double tempY = e.GetPosition(MeasurementCanvases[j]).Y / MeasurementCanvases[j].Height * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
                    double tempX = e.GetPosition(MeasurementCanvases[j]).X / MeasurementCanvases[j].Width * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
                    draggedLabelStart = new Point(tempX, tempY);
                    draggedCanvas = j;
                    movingLabel = true;
                }
            }
        }

        private void label_MouseMove(object sender, MouseEventArgs e)
        {

        }

        private void label_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            
        }
    }
}
