/*
 * Builds and drives a camera settings panel with four groups: hardware trigger, general-purpose
 * I/O lines, PTP clock options and action commands. The constructor reads PTP state and hides the
 * PTP, event, action and event-row parts the camera cannot support. The Loaded handler then
 * creates the trigger and GPIO view models, which LoadSettings and every click handler rely on, so
 * LoadSettings does nothing before the control has loaded. Each handler either pushes edits
 * through the view models or writes camera features through the Api, then mirrors the on/off state
 * into which controls are enabled. GPIO 3 is shown as an input status view, while GPIO 1 and 2 use
 * the output mode controls.
 */
#region Using Declarations

using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;

using PixeLINK;

#endregion

using MessageBox = System.Windows.MessageBox;
using GarviRia.ViewModels;

namespace GarviRia.Views
{
  /// <summary>
  /// Interaction logic for TriggersandGPOS.xaml
  /// </summary>
  public partial class TriggersandGPOS : UserControl
  {
    /// <summary>
    /// Event names looked up by event id in getEventName.
    /// </summary>
    readonly string[] eventNames =
    {
      "Hardware Trigger Rising Edge",
      "Hardware Trigger Falling Edge",
      "GPI Rising Edge",
      "GPIFalling Edge",
      "Hardware Trigger Missed",
      "PTP Synchronized to Master Clock",
      "PTP Lost Synchronization from Master Clock"
    };
    CameraContainer cam;
    ControlsContainer container;
    GPOVM vmGPO;
    /// <summary>
    /// Command names offered in CommandCombobox, filled once in the Loaded handler when the camera
    /// supports actions.
    /// </summary>
    readonly List<string> actionStrings = new List<string>();
    /// <summary>
    /// Stays null until the Loaded handler runs, and that handler uses the null check to tell
    /// whether setup has already happened.
    /// </summary>
    public TriggerVM vmTrigger = null;
    public TriggersandGPOS(CameraContainer cam, ControlsContainer container)
    {
      this.cam = cam;
      this.container = container;
      InitializeComponent();

      Loaded += TriggersandGPOS_Loaded;

      FeatureFlags flags = 0;
      float[] parms = new float[4];
      // Sets the initial PTP check boxes from the camera: ptpOn is checked when the OFF flag is
      // clear, and slaveOnly is checked when the first parameter is 2, the value slaveOnly_Click
      // writes when it is checked.
      cam.GetFeatureFromCamera(Feature.PTP, ref flags, ref parms);
      if ((flags & FeatureFlags.OFF) == 0)
        ptpOn.IsChecked = true;
      if (parms[0] == 2)
        slaveOnly.IsChecked = true;

      FeatureFlags currentFlags = 0;
      int currentNumParams = 4;
      var currentParams = new float[currentNumParams];
      // A second direct query is used only for its return code: if reading PTP fails, all PTP and
      // event controls are hidden.
      var r = Api.GetFeature(cam.hCamera, Feature.PTP, ref currentFlags, ref currentNumParams, currentParams);
      if (!Api.IsSuccess(r))
      {
        ptpOn.Visibility = Visibility.Hidden;
        slaveOnly.Visibility = Visibility.Hidden;
        stateDisplay.Visibility = Visibility.Hidden;
        EventStuff.Visibility = Visibility.Hidden;
      }

      if (!cam.IsActionsSupported())
      {
        ActionStuff.Visibility = Visibility.Hidden;
        var zeroHeight = new GridLength(0);
        // Besides hiding the action controls, both grid rows are set to zero height so they take
        // up no layout space.
        ActionRow.Height = zeroHeight;
        EventRow.Height = zeroHeight;
      }

    }

    /// <summary>
    /// Maps an event id to its display name; ids outside the array give "unknown", so id 0 gives
    /// "Hardware Trigger Rising Edge" and id 7 gives "unknown".
    /// </summary>
    private string getEventName(int id)
    {
      if (id >= 0 && id < eventNames.Length)
        return eventNames[id];
      return "unknown";
    }
    /// <summary>
    /// Reads the trigger and GPIO settings from the camera and copies them into the view models and
    /// controls.
    /// </summary>
    public void LoadSettings()
    {
      // vmTrigger is created in the Loaded handler, so a call before the control has loaded
      // returns without reading anything.
      if (vmTrigger == null)
        return;
      var parms = new[] { 0f, 0f, 0f, 0f, 0f };
      var numParmas = 5;
      FeatureFlags flags = 0;
      Api.GetFeature(cam.hCamera, Feature.TRIGGER, ref flags, ref numParmas, parms);
      bool configLoad = true;
      // When the camera reports the trigger as off, the off state is written back with zeroed
      // parameters only if the feature supports on/off. The view model is disabled and the
      // container's trigger indicator loses its background.
      if ((flags & FeatureFlags.OFF) != 0)
      {
        if (cam.FeatureSupportsOnOff(Feature.TRIGGER))
        {
          var z = new float[5];
          cam.SetFlags(Feature.TRIGGER, z, (FeatureFlags)Constants.FEATURE_FLAG_OFF);
          vmTrigger.Enabled = false;
          container.trigg.Background = null;
          // A soft trigger is removed only when the selected type text equals the type name at
          // index 1.
          if (Constants.triggerTypeNames[1] == Types.Text)
          {
            ((App)System.Windows.Application.Current).logger.MyLogFile("Trigger Uncheck ", "done");
            cam.removeSoftTrigger();
          }
        }
      }
      else
      {
        // The type index comes from a camera float; an index outside triggerTypeNames throws here
        // and sets configLoad to false, which skips updating the trigger details below.
        try
        {
          vmTrigger.CurrentTrigger.CurrentType = Constants.triggerTypeNames[(int)parms[1]];
          // Polarity 0 maps to "Negative" and 1 to "Positive"; any other value leaves the current
          // polarity unchanged.
          if (parms[2] == 0f)
          {
            vmTrigger.CurrentTrigger.CurrentPolarity = "Negative";
          }
          else if (parms[2] == 1f)
          {
            vmTrigger.CurrentTrigger.CurrentPolarity = "Positive";
          }

          vmTrigger.CurrentTrigger.Delay = parms[3].ToString();
          // Pushes the values just read back through the view model before marking the trigger
          // enabled.
          vmTrigger.UpdateTrigger(new object());
          vmTrigger.Enabled = true;
        }
        catch (Exception ex)
        {
          ((App)System.Windows.Application.Current).logger.MyLogFile("LoadSettings ", ex.Message);
          configLoad = false;
        }
      }

      if (configLoad)
        triggerDetails.IsEnabled = vmTrigger.Enabled;

      // The GPIO settings are loaded whether or not the trigger settings were.
      {
        parms = new[] { 0f, 0f, 0f, 0f, 0f, 0f };
        numParmas = 6;
        flags = 0;
        // Counts down from 2 to 1, so GPIO 1 is the current GPIO in the view model when the loop
        // ends. Each pass selects the GPIO and writes its index into the parameter array before
        // the query so the camera reports that line.
        for (int i = 2; i >= 1; --i)
        {
          vmGPO.changeGPO(i, true);
          parms[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX] = i;

          Api.GetFeature(cam.hCamera, Feature.GPIO, ref flags, ref numParmas, parms);
          if ((flags & FeatureFlags.OFF) != 0)
          {
            vmGPO.CurrentGPO.bOn = false;
            vmGPO.turnOnOffGPO(FeatureFlags.OFF,true);
            GPOStuff1.IsEnabled = false;
            Update1.IsEnabled = GPOStuff1.IsEnabled;
            vmGPO.CurrentGPO.On = false;
          }
          else
          {
            if (cam.FeatureSupported((int)Feature.GPIO))
            {
              vmGPO.CurrentGPO.bOn = true;
              vmGPO.turnOnOffGPO(FeatureFlags.MANUAL,true);
              GPOStuff1.IsEnabled = true;
              Update1.IsEnabled = GPOStuff1.IsEnabled;
              vmGPO.CurrentGPO.On = true;
              float mode = parms[Constants.FEATURE_GPIO_PARAM_MODE];
              float polarity = parms[Constants.FEATURE_GPIO_PARAM_POLARITY];

              // The mode index comes straight from a camera float and is used to index
              // gpioModeNames.
              vmGPO.CurrentGPO.CurrentMode = vmGPO.gpioModeNames[(int)mode];
              vmGPO.CurrentGPO.CurrentPolarity = "Negative";
              // Polarity defaults to "Negative" and becomes "Positive" only when the value equals
              // POLARITY_POSITIVE.
              if (polarity == Constants.POLARITY_POSITIVE)
              {
                vmGPO.CurrentGPO.CurrentPolarity = "Positive";
              }
              vmGPO.CurrentGPO.Delay = parms[Constants.FEATURE_TRIGGER_PARAM_DELAY].ToString();
              vmGPO.CurrentGPO.Duration = parms[Constants.FEATURE_GPIO_PARAM_PARAM_2].ToString();
              vmGPO.CurrentGPO.Number = parms[Constants.FEATURE_GPIO_PARAM_PARAM_1].ToString();
              vmGPO.CurrentGPO.Interval = parms[Constants.FEATURE_GPIO_PARAM_PARAM_3].ToString();
              string gpNum = GPId.Content as string;
              // GPId must hold a numeric string here, because int.Parse throws otherwise.
              vmGPO.UpdatefromView(int.Parse(gpNum));
            }
          }
        }
      }
    }
    /// <summary>
    /// On Return or Tab, rewrites the box text as a non-negative number: "-3" and "abc" both become
    /// "0", while "2.5" stays "2.5".
    /// </summary>
    void keyDown(object sender, KeyEventArgs e)
    {
      if (e.Key == Key.Return || e.Key == Key.Tab)
      {
        TextBox a = sender as TextBox;
        float f = 0.0f;
        try { f = float.Parse(a.Text); } catch { f = 0.0f; }
        if (f < 0)
          f = 0.0f;
        a.Text = f.ToString();
      }

    }

    /// <summary>
    /// WPF can raise Loaded more than once, so the vmTrigger check keeps the view models and the
    /// message subscription from being created again.
    /// </summary>
    void TriggersandGPOS_Loaded(object sender, RoutedEventArgs e)
    {
      ((App)System.Windows.Application.Current).logger.MyLogFile("TriggersandGPOS_Loaded ", "initialize Triggers and Gpos");
      if (vmTrigger != null)
        return;
      vmTrigger = new TriggerVM(cam);
      TriggerStuff.DataContext = vmTrigger;
      GPOStuff.DataContext = vmGPO = new GPOVM();
      // vmGPO must exist before setButtononoff and LoadSettings run, since both read its on flag.
      vmGPO.Setup(cam, false);
      setButtononoff();
      if (vmGPO.GPOS.Count < 2)
      {
        GPO2.Visibility = Visibility.Hidden;
      }
      ((App)System.Windows.Application.Current).messageHub.Subscribe<GPOEnabled>(
        m =>
        {
          if (!m.bSuccess)
            setButtononoff();
        });

      UpdateToolTips();

      if (cam.IsActionsSupported())
      {
        // Only the commands at indices 0, 1, 2 and 5 are offered, so the GPO3 and GPO4 branches in
        // SendActionCommand are reached only if their names equal one of these.
        actionStrings.Add(Constants.actionCommands[0]);
        actionStrings.Add(Constants.actionCommands[1]);
        actionStrings.Add(Constants.actionCommands[2]);
        actionStrings.Add(Constants.actionCommands[5]);
        CommandCombobox.ItemsSource = actionStrings;
        CommandCombobox.SelectedIndex = 0;
      }
      else
      {
        //Remove Action option from trigger types
        try
        {
          // Any exception thrown while removing "Action" from the trigger types is ignored.
          vmTrigger.CurrentTrigger.Types.Remove("Action");
        }
        catch { }
      }

      if (vmGPO.GPOS.Count > 2)
      {
        GPO3.Visibility = Visibility.Visible;
      }
    }
    /// <summary>
    /// Enables the trigger controls first and rolls them back when pushing the trigger reports
    /// failure.
    /// </summary>
    void Triggers_Checked(object sender, RoutedEventArgs e)
    {
      triggerDetails.IsEnabled = true;
      Update.IsEnabled = true;
      if (!Api.IsSuccess(vmTrigger.UpdateTrigger(new object())))
      {
        triggerDetails.IsEnabled = false;
        Update.IsEnabled = false;
        ((App)System.Windows.Application.Current).logger.MyLogFile("Trigger Uncheck ", "done");
        cam.removeSoftTrigger();
      }
    }
    /// <summary>
    /// Disables the details panel every time, but the camera is switched off and bTriggerMode
    /// cleared only when the trigger supports on/off.
    /// </summary>
    void Triggers_Unchecked(object sender, RoutedEventArgs e)
    {
      triggerDetails.IsEnabled = false;
      if (cam.FeatureSupportsOnOff(Feature.TRIGGER))
      {
        var z = new float[5];
        cam.SetFlags(Feature.TRIGGER, z, (FeatureFlags)Constants.FEATURE_FLAG_OFF);
        cam.bTriggerMode = false;
        if (Constants.triggerTypeNames[1] == Types.Text)
        {
          ((App)System.Windows.Application.Current).logger.MyLogFile("Trigger Uncheck ", "done");
          cam.removeSoftTrigger();
        }
      }

    }
    void GPOEnable_Checked(object sender, RoutedEventArgs e)
    {
    }
    void GPOEnable_Unchecked(object sender, RoutedEventArgs e)
    {
    }
    private void Button1_Click(object sender, RoutedEventArgs e)
    {
      ModeLabel.Visibility = Visibility.Visible;
      GPOMode.Visibility = Visibility.Visible;
      vmGPO.changeGPO(1, true);
      setButtononoff();
      GPOMode.IsEnabled = true;
      gpiStatus.Visibility = Visibility.Hidden;
      GPOStuff1.Visibility = Visibility.Visible;
      // GPIO 1 gets the sixth mode name (gpioModeNames[5]) appended when its list holds five, and
      // Button2_Click removes it from GPIO 2's list when that list holds six, so this extra mode
      // is offered only on GPIO 1.
      if (vmGPO.CurrentGPO.Modes.Count == 5)
      {
        vmGPO.CurrentGPO.Modes.Add(vmGPO.gpioModeNames[5]);
      }
    }
    private void Button2_Click(object sender, RoutedEventArgs e)
    {
      ModeLabel.Visibility = Visibility.Visible;
      GPOMode.Visibility = Visibility.Visible;
      vmGPO.changeGPO(2, true);
      setButtononoff();
      GPOMode.IsEnabled = true;
      gpiStatus.Visibility = Visibility.Hidden;
      GPOStuff1.Visibility = Visibility.Visible;
      if (vmGPO.CurrentGPO.Modes.Count == 6)
      {
        vmGPO.CurrentGPO.Modes.Remove(vmGPO.gpioModeNames[5]);
      }
    }
    /// <summary>
    /// Toggles the trigger based on vmTrigger.Enabled rather than on the button's own state.
    /// </summary>
    private void TrigonOff_Click(object sender, RoutedEventArgs e)
    {
      if(Types.SelectedValue == null)
        Types.SelectedIndex = 0;

      // Choosing the type at index 2 stops preview image capture and resets the capture button
      // glyph.
      if (Types.SelectedValue.ToString() == Constants.triggerTypeNames[2])
      {
        cam.preview.captureImage = false;
        cam.preview.Capture.Glyph = new BitmapImage(new Uri("pack://application:,,,/images/Capture Image.png"));
      }

      if (!vmTrigger.Enabled)
      {

        // If the push fails, the method returns early, the trigger stays disabled and bTriggerMode
        // is not touched.
        if (!Api.IsSuccess(vmTrigger.UpdateTrigger(new object())))
        {
          triggerDetails.IsEnabled = vmTrigger.Enabled;
          return;
        }
        vmTrigger.Enabled = true;
        // bTriggerMode is set only when the current type is the type name at index 1.
        if (vmTrigger.CurrentTrigger.CurrentType == Constants.triggerTypeNames[1])
        {
          cam.bTriggerMode = true;
        }
        else
        {
          cam.bTriggerMode = false;
        }
      }
      else
      {
        // Without on/off support nothing is written and vmTrigger.Enabled stays true.
        if (cam.FeatureSupportsOnOff(Feature.TRIGGER))
        {
          var z = new float[5];
          cam.SetFlags(Feature.TRIGGER, z, (FeatureFlags)Constants.FEATURE_FLAG_OFF);
          vmTrigger.Enabled = false;
          container.trigg.Background = null;
          if (Constants.triggerTypeNames[1] == Types.Text)
          {
            ((App)System.Windows.Application.Current).logger.MyLogFile("Trigger Uncheck ", "done");
            cam.removeSoftTrigger();
          }
          cam.bTriggerMode = false;

        }
      }
      // Leaves the details panel matching the final enabled state on every path except the early
      // return, which sets it itself.
      triggerDetails.IsEnabled = vmTrigger.Enabled;
    }
    private void onOff_Click(object sender, RoutedEventArgs e)
    {
      string gpoNumber = GPId.Content as string;
      // GPIO 3 is shown as an input status view, so the on/off button does nothing for it.
      if (gpoNumber == "3") return;
      if (!vmGPO.getOnFlag())
      {
        GPOStuff1.IsEnabled = true;
        Update1.IsEnabled = GPOStuff1.IsEnabled;
        // Turning on is done by pushing the current view settings for the shown GPIO, not by
        // sending a separate on flag.
        vmGPO.UpdatefromView(int.Parse(gpoNumber));
      }
      else
      {
        vmGPO.turnOnOffGPO(FeatureFlags.OFF,true);
        GPOStuff1.IsEnabled = false;
        Update1.IsEnabled = GPOStuff1.IsEnabled;
      }
    }
    /// <summary>
    /// Copies the view model's on flag into the enabled state of the GPIO settings group and its
    /// update button.
    /// </summary>
    void setButtononoff()
    {
      if (vmGPO.getOnFlag())
      {
        GPOStuff1.IsEnabled = true;
        Update1.IsEnabled = GPOStuff1.IsEnabled;
      }
      else
      {
        GPOStuff1.IsEnabled = false;
        Update1.IsEnabled = GPOStuff1.IsEnabled;
      }

    }
    void TriggerMode_SelectionChanged(object sender, SelectionChangedEventArgs e)
    {
      // Passes on the first newly selected item and assumes the selection added at least one.
      string triggerType = e.AddedItems[0] as string;
      vmTrigger.TriggerModeChanged(triggerType);
    }

    private void GPOMode_SelectionChanged(object sender, SelectionChangedEventArgs e)
    {
    }
    private void Parm5_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
    {
      // The input status thread runs only while this element is visible, so polling stops when the
      // panel is hidden.
      if (Parm5.IsVisible)
        vmGPO.StartInputStatusThread();
      else
        vmGPO.StopInputStatusThread();
    }
    private void UpdateTrigger_Click(object sender, RoutedEventArgs e)
    {
      cam.preview.captureImage = false;
      cam.preview.Capture.Glyph = new BitmapImage(new Uri("pack://application:,,,/images/Capture Image.png"));
      // The result of the push is not checked. The settings are then read back so the delay and
      // parameter fields show what the camera actually holds.
      Api.IsSuccess(vmTrigger.UpdateTrigger(new object()));
      var parms = new[] { 0f, 0f, 0f, 0f, 0f };
      var numParmas = 5;
      FeatureFlags flags = 0;
      Api.GetFeature(cam.hCamera, Feature.TRIGGER, ref flags, ref numParmas, parms);
      vmTrigger.CurrentTrigger.Delay = parms[3].ToString();
      vmTrigger.CurrentTrigger.Number = parms[Constants.FEATURE_TRIGGER_PARAM_PARAMETER].ToString();
    }

    private void Update1_Click(object sender, RoutedEventArgs e)
    {
      string gpoNumber = GPId.Content as string;
      vmGPO.UpdatefromView(int.Parse(gpoNumber));
    }

    public void UpdateToolTips()
    {
      ToolTipController.SetToolTip(TrigonOff, "Enables/disables trigger");
      ToolTipController.SetToolTip(TrigMode, "Sets the method that is used to determine when to start capturing the image");
      ToolTipController.SetToolTip(Types, "Set if the image is captured using a software command or external hardware command");
      ToolTipController.SetToolTip(Polarity, "Determines whether the trigger event is declared on the falling or rising edge of the trigger signal");
      ToolTipController.SetToolTip(Update, "Updates trigger settings to the camera");
      ToolTipController.SetToolTip(onOff, "Enables/disables GPIO");
      ToolTipController.SetToolTip(GPOMode, "The mode defines the nature of the output/input signal");
      ToolTipController.SetToolTip(GPOPolarity, "Determines if the output/input signal is defined as high or low");
      ToolTipController.SetToolTip(Update1, "Updates GPIO settings to the camera"); 
    }

    private void TrigMode_SelectionChanged(object sender, SelectionChangedEventArgs e)
    {

    }

    private void Button_Click(object sender, RoutedEventArgs e)
    {
      SendActionCommand();
    }
    /// <summary>
    /// Sends the chosen action now, or at a camera time offset by the delay. A missing or
    /// unparsable delay becomes 0, which sends timestamp 0. With a camera timestamp of 100.0 and a
    /// delay of 2.5, the action is scheduled at 102.5.
    /// </summary>
    public void SendActionCommand()
    {
      double delay = 0;
      double timestamp = 0;
      if (!double.TryParse(CommandDelayTextbox.Text, out delay))
      {
        delay = 0;
      }
      if(delay != 0)
      {
        timestamp = cam.GetTimestamp();
        timestamp += delay;
      }
      // Each branch matches the selected text against actionCommands by index: 0 is frame trigger,
      // 1 to 4 are GPO1 to GPO4, and 5 is sensor sync.
      if (CommandCombobox.SelectedValue.ToString() == Constants.actionCommands[0])
      {
        Api.SetActions(PixeLINK.Action.FRAME_TRIGGER, timestamp);
      }
      else if (CommandCombobox.SelectedValue.ToString() == Constants.actionCommands[1])
      {
        Api.SetActions(PixeLINK.Action.GPO1, timestamp);
      }
      else if (CommandCombobox.SelectedValue.ToString() == Constants.actionCommands[2])
      {
        Api.SetActions(PixeLINK.Action.GPO2, timestamp);
      }
      else if (CommandCombobox.SelectedValue.ToString() == Constants.actionCommands[3])
      {
        Api.SetActions(PixeLINK.Action.GPO3, timestamp);
      }
      else if (CommandCombobox.SelectedValue.ToString() == Constants.actionCommands[4])
      {
        Api.SetActions(PixeLINK.Action.GPO4, timestamp);
      }
      else if (CommandCombobox.SelectedValue.ToString() == Constants.actionCommands[5])
      {
        Api.SetActions(PixeLINK.Action.SENSOR_SYNC, timestamp);
      }
    }

    /// <summary>
    /// Applies the same non-negative number rewrite as keyDown when the box loses focus.
    /// </summary>
    private void Delay_LostFocus(object sender, RoutedEventArgs e)
    {
      var a = sender as TextBox;
      float f = 0.0f;
      try { f = float.Parse(a.Text); } catch { f = 0.0f; }
      if (f < 0)
        f = 0.0f;
      a.Text = f.ToString();
    }

    private void GPO3_Click(object sender, RoutedEventArgs e)
    {
      // Selecting GPIO 3 disables the mode selector, shows gpiStatus and hides the output
      // settings. Making gpiStatus visible also starts the input status thread through its
      // visibility handler.
      vmGPO.changeGPO(3, true);
      setButtononoff();
      GPOMode.IsEnabled = false;
      gpiStatus.Visibility = Visibility.Visible;
      GPOStuff1.Visibility = Visibility.Hidden;

    }

    private void gpiStatus_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
    {
      if (gpiStatus.IsVisible)
        vmGPO.StartInputStatusThread();
      else
        vmGPO.StopInputStatusThread();
    }

    private void ptpOn_Click(object sender, RoutedEventArgs e)
    {
      FeatureFlags flags = 0;
      var parms = new float[4];
      cam.GetFeatureFromCamera(Feature.PTP, ref flags, ref parms);
      // Toggles PTP with the parameters just read: it writes OFF when PTP is on, and PRESENCE with
      // AUTO when it is off.
      if ((flags & FeatureFlags.OFF) == 0)
        cam.SetFlags(Feature.PTP, parms, FeatureFlags.OFF);
      else
        cam.SetFlags(Feature.PTP, parms, FeatureFlags.PRESENCE | FeatureFlags.AUTO);
    }

    private void slaveOnly_Click(object sender, RoutedEventArgs e)
    {
      FeatureFlags flags = 0;
      var numParms = 4;
      var parms = new float[numParms];
      Api.GetFeature(cam.hCamera, Feature.PTP, ref flags, ref numParms, parms);

      // Writes 2 to the first PTP parameter when checked and 1 when unchecked. The flags read from
      // the camera are written back unchanged.
      if ((sender as CheckBox).IsChecked == true)
      {
        parms[0] = 2;
        Api.SetFeature(cam.hCamera, Feature.PTP, flags, numParms, parms);

      }
      else
      {
        parms[0] = 1;
        Api.SetFeature(cam.hCamera, Feature.PTP, flags, numParms, parms);
      }
    }

    private void Button_Click_2(object sender, RoutedEventArgs e)
    {
      // Clears the event log text box.
      events.Text = "";
    }

    public void ShowSensorSyncWarning()
    {
      if (CommandCombobox.SelectedValue == null)
        return;
      // Shows the warning only when the command at index 5 (sensor sync) is selected while the
      // camera is streaming. A null selection returns without changing the warning.
      if (CommandCombobox.SelectedValue.ToString() == Constants.actionCommands[5] && cam.bIsStream)
      {
        SensorScanStreamWarning.Visibility = Visibility.Visible;
      }
      else
      {
        SensorScanStreamWarning.Visibility = Visibility.Collapsed;
      }
    }


    private void CommandCombobox_SelectionChanged(object sender, SelectionChangedEventArgs e)
    {
      ShowSensorSyncWarning();
    }

    private void parm_LostFocus(object sender, RoutedEventArgs e)
    {

    }
  }
}
