using System.Collections.Generic;
using System.Windows.Controls;
using System.Windows.Data;

namespace GarviRia.Views
{
    /// <summary>
    /// One row of the histogram table: the statistic's name and its value for each colour.
    /// </summary>
    public class HistogramRow
    {
        public string Intensity { get; set; }
        public string Red { get; set; }
        public string Green { get; set; }
        public string Blue { get; set; }
    }

    /// <summary>
    /// A column of the histogram table; FieldName is the caption shown for the colour.
    /// </summary>
    public class HistogramColumn : DataGridTextColumn
    {
        public string FieldName
        {
            get { return Header as string; }
            set { Header = value; }
        }
    }

    /// <summary>
    /// The histogram of a camera: one table row for each statistic, one column for each colour.
    /// </summary>
    public class HistogramView : UserControl
    {
        public HistogramColumn RedLabel = new HistogramColumn { FieldName = "Red", Binding = new Binding("Red") };
        public HistogramColumn GreenLabel = new HistogramColumn { FieldName = "Green", Binding = new Binding("Green") };
        public HistogramColumn BlueLabel = new HistogramColumn { FieldName = "Blue", Binding = new Binding("Blue") };
        public List<HistogramRow> rows;
        private readonly DataGrid table = new DataGrid { AutoGenerateColumns = false, IsReadOnly = true };

        public HistogramView()
        {
            table.Columns.Add(new DataGridTextColumn { Header = string.Empty, Binding = new Binding("Intensity") });
            table.Columns.Add(RedLabel);
            table.Columns.Add(GreenLabel);
            table.Columns.Add(BlueLabel);
            Content = table;
        }

        public void UpdateToolTips()
        {
            ToolTip = ((App)System.Windows.Application.Current).EnableToolTips ? "Histogram statistics of the preview image" : null;
        }
    }
}
