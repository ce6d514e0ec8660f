/*
 * Exposes a camera's general-purpose I/O lines to the UI as a collection of GPO entries and writes
 * edits back to the camera. Setup must run first: it stores the camera, finds the accepted modes
 * by writing each one to the lowest line, reads every line's current settings into a GPO, and
 * selects the first. UpdateGPO and UpdatefromView turn the current entry's text fields into a
 * parameter array and write it, rebuilding the entry from a fresh read if the write fails. While a
 * line is in input mode, a background thread polls its level into GPO.Status every 250 ms until a
 * shared run flag is cleared.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;


using PixeLINK;
using GarviRia.Models;

namespace GarviRia.ViewModels
{
    public class GPOVM : ObservableObject
    {
        private ICommand _updateGPOCommand, _changeGPOCommand;
        /// <summary>
        /// Feature descriptor read in Setup; its parameter ranges bound the line and mode loops and
        /// its numberOfParameters sizes the arrays, so Setup must run before LoadSupportedGpioModes
        /// or UpdateGPO.
        /// </summary>
        private CameraFeature GPOFeatures;
        CameraContainer cam;
        /// <summary>
        /// The one polling thread; StartInputStatusThread replaces it only after the previous one
        /// has ended.
        /// </summary>
        private Thread inputStatusThread;

        public ObservableCollection<GPO> GPOS
        {
            get { return gpos; }
            set { gpos = value; }
        }
        public ICommand UpdateGPOCommand
        {
            get { return _updateGPOCommand; }
            set { _updateGPOCommand = value; }
        }
        public ICommand ChangeGPOCommand
        {
            get { return _changeGPOCommand; }
            set { _changeGPOCommand = value; }
        }

        /// <summary>
        /// The change event is raised only when the reference differs, so assigning the same entry
        /// again is silent.
        /// </summary>
        public GPO CurrentGPO
        {
            get { return _currentItem; }
            set
            {
                if (_currentItem == value)
                    return;
                _currentItem = value;
                RaisePropertyChangedEvent("CurrentGPO");
            }
        }
        public bool Supported
        {
            get { return supported; }
            set { supported = value; RaisePropertyChangedEvent("Supported"); }
        }
        /// <summary>
        /// A name's position in this array is the camera's mode number: gpioModeNames[(int)mode]
        /// turns a read value into a name and Array.FindIndex turns it back, so reordering the
        /// names breaks both directions.
        /// </summary>
        public string[] gpioModeNames = { "Strobe", "Normal", "Pulse", "Busy", "Flash", "Input", "ActionStrobe", "ActionNormal", "ActionPulse" };

        private ObservableCollection<GPO> gpos = new ObservableCollection<GPO>();
        private GPO _currentItem;
        private bool supported;
        private bool bWasInput = false;
        private int selectedGPO;
        /// <summary>
        /// Loop condition of InputStatusUpdate; StopInputStatusThread clears it and
        /// StartInputStatusThread sets it before starting a new thread.
        /// </summary>
        private bool runStatusUpdate;

        //Constructor
        public GPOVM()
        {
            // The command parameter is handed to UpdateGPO, which works on CurrentGPO instead.
            UpdateGPOCommand = new RelayCommand(UpdateGPO);
        }

        public void Setup(CameraContainer cam, Boolean gpiOnly = false)
        {
            this.cam = cam;
            // On a camera without the feature the method stops here, leaving gpos empty and
            // CurrentGPO null.
            if (!cam.FeatureSupported((int)Constants.FEATURE_GPIO))
            {
                Supported = false;
                return;
            }
            Supported = true;

            GPOFeatures = cam.GetCameraFeature(Constants.FEATURE_GPIO);

            // One buffer is reused for every line; only the index slot is set before each read,
            // and the read overwrites the rest.
            float[] p = new float[(int)GPOFeatures.numberOfParameters];

            //Get Modes
            List<string> gpoModes = LoadSupportedGpioModes(gpiOnly);

            //Get Polarity
            ObservableCollection<string> gpoPolarity = Polaritys();

            
            // The range is inclusive, so a minimum of 1 and a maximum of 3 yields three entries
            // with Id "1", "2" and "3".
            for (int i = (int)GPOFeatures.parameters[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX].MinimumValue; i <= (int)GPOFeatures.parameters[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX].MaximumValue; i++)
            {
                FeatureFlags fFlags = FeatureFlags.MANUAL;
                p[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX] = i;
                // The read fills p with the line's mode, polarity and timing values, and fFlags
                // with its on/off state.
                cam.GetFeatureFromCamera(Constants.FEATURE_GPIO, ref fFlags, ref p);

                float gpoMode = p[Constants.FEATURE_GPIO_PARAM_MODE];
                float gpoPolarity1 = p[Constants.FEATURE_GPIO_PARAM_POLARITY];

                GPO gpo = new GPO()
                {
                    Id = i.ToString(),
                    Modes = new ObservableCollection<string>(gpoModes),
                };
                // The line counts as on unless the OFF bit is set in the returned flags.
                gpo.bOn = !((int)fFlags & (int)FeatureFlags.OFF).Equals((int)FeatureFlags.OFF);
                gpo.CurrentMode = gpioModeNames[(int)gpoMode];
                
                // Keeps CurrentMode inside the Modes list the view offers.
                if (!gpoModes.Exists(name => name == gpo.CurrentMode))
                {
                    //If the current mode isn't supported use the first mode
                    gpo.CurrentMode = gpoModes[0];
                }
                gpo.Polarity = gpoPolarity;
                gpo.CurrentPolarity = "Negative";
                // Any polarity value other than the positive constant is shown as "Negative".
                if (gpoPolarity1 == Constants.POLARITY_POSITIVE)
                {
                    gpo.CurrentPolarity = "Positive";
                }
                // Values are kept as text for editing, with Number from parameter 1, Duration from
                // parameter 2 and Interval from parameter 3; UpdateGPO parses them back with
                // float.Parse.
                gpo.Delay = p[Constants.FEATURE_TRIGGER_PARAM_DELAY].ToString();
                gpo.Duration = p[Constants.FEATURE_GPIO_PARAM_PARAM_2].ToString();
                gpo.Number  = p[Constants.FEATURE_GPIO_PARAM_PARAM_1].ToString();
                gpo.Interval = p[Constants.FEATURE_GPIO_PARAM_PARAM_3].ToString();

                // Entries are added in index order, so gpos[k] holds line minimum+k; later code
                // indexes gpos[Id-1], which matches only when numbering starts at 1.
                gpos.Add(gpo);
            }

            //GPO1 will be the default
            CurrentGPO = gpos[0];

        }

        /// <summary>
        /// Finds modes by trial: saves the lowest line's settings, writes each mode in the
        /// descriptor's range with generic timing values, keeps the names the camera accepts, then
        /// writes the saved values back. Returns null when the feature is unsupported, and a list
        /// holding one empty string when no mode is accepted, so callers that read [0] still find
        /// an element.
        /// </summary>
        private List<string> LoadSupportedGpioModes(Boolean gpoOnly = false)
        {
            List<string> lstModes = new List<string>();
            bool bStopStream = false;

            if (cam.FeatureSupported((int)Constants.FEATURE_GPIO))
            {
                int NumParams = GPOFeatures.numberOfParameters;
                float[] p = new float[NumParams];
                float[] currentVals = new float[NumParams];

                FeatureFlags fFlags = FeatureFlags.MANUAL;

                p[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX] = GPOFeatures.parameters[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX].MinimumValue;

                //Save Current settings...
                ReturnCode rc = cam.GetFeatureFromCamera(Constants.FEATURE_GPIO, ref fFlags, ref p);
                // The copy is needed because the trial writes overwrite p; currentVals is what
                // gets restored afterwards.
                Array.Copy(p, currentVals, NumParams);

                //Stop the stream if needed. Pulse and other modes cannot be set while streaming
                if (cam.bIsStream && !cam.FeatureSupportsFlag((int)Constants.FEATURE_GPIO, (uint)FeatureFlags.SETTABLE_WHILE_STREAMING))
                {
                    // The stream is stopped only when it is running and the feature cannot be
                    // changed while streaming; bStopStream records this so the stream is restarted
                    // at the end.
                    cam.StopStream(false);
                    bStopStream = true;
                }

                //Now Test each mode
                //Set up some generic values for parameters.
                p[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX] = GPOFeatures.parameters[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX].MinimumValue; ;
                // Fixed test values: positive polarity, zero delay, 0.01 for parameters 2 and 3;
                // parameter 1 is chosen per mode below.
                p[Constants.FEATURE_GPIO_PARAM_POLARITY] = Constants.POLARITY_POSITIVE;
                p[Constants.FEATURE_TRIGGER_PARAM_DELAY] = 0f;
                p[Constants.FEATURE_GPIO_PARAM_PARAM_2] = .01f;
                p[Constants.FEATURE_GPIO_PARAM_PARAM_3] = .01f;

                for (int i = (int)GPOFeatures.parameters[Constants.FEATURE_GPIO_PARAM_MODE].MinimumValue; i <= (int)GPOFeatures.parameters[Constants.FEATURE_GPIO_PARAM_MODE].MaximumValue; i++)
                {
                    if ((int)GPOFeatures.parameters[Constants.FEATURE_GPIO_PARAM_MODE].MaximumValue > 6)
                    {
                        //Is Multi GPI/GPO so skip input mode
                        if (gpioModeNames[i].Equals("Input"))
                            continue;
                    }
                    //We want to set the pulse width to something above 1ms so just set it always to prevent errors
                    p[Constants.FEATURE_GPIO_PARAM_PARAM_1] = (i == Constants.GPIO_MODE_PULSE) ? 1.0f : .01f;
                    //We want to set the mode and test each one so it gets set every time
                    p[Constants.FEATURE_GPIO_PARAM_MODE] = i;
                    rc = cam.SetFeature(Constants.FEATURE_GPIO, p, false, FeatureFlags.MANUAL);
                    // A mode counts as accepted on success and also on this one specific return
                    // code.
                    if (Api.IsSuccess(rc) || (uint)rc == 0x9000001E)
                    {
                        String modename = gpioModeNames[i];
                        // Each name is added at most once.
                        if (!lstModes.Exists(j => j == modename))
                        {
                            lstModes.Add(modename);
                        }
                    }

                }

                //Restore Values
                rc = cam.SetFeature(Constants.FEATURE_GPIO, currentVals, false, fFlags);

                // Restarts the stream only after the saved values are back.
                if (bStopStream)
                {
                    cam.StartStream();

                }
            }
            else
            {
                return null;
            }
            if (lstModes.Count == 0)
            {
                lstModes.Add("");
            }
            return lstModes;
        }

       
        /// <summary>
        /// Any flag other than OFF marks the entry on; with reset false only the model changes,
        /// while true also sends the flags to the camera for the line whose number is parsed from
        /// Id.
        /// </summary>
        public void turnOnOffGPO(FeatureFlags onOff, Boolean reset = true)
        {

            CurrentGPO.On = true;

            if (onOff == FeatureFlags.OFF)
            {
                CurrentGPO.On = false;
            }
            if (reset)
                cam.SetGpoFlags(onOff, Int32.Parse(CurrentGPO.Id));
        }
        /// <summary>
        /// Null-safe because the polling thread calls it every cycle, while changeGPO briefly sets
        /// CurrentGPO to null.
        /// </summary>
        public bool getOnFlag()
        {
            if (CurrentGPO == null)
                return false;
            return CurrentGPO.bOn;
        }

        /// <summary>
        /// Offers a polarity only when its constant lies within the descriptor's polarity range,
        /// listing "Positive" before "Negative".
        /// </summary>
        private ObservableCollection<string> Polaritys()
        {
            ObservableCollection<string> polarities = new ObservableCollection<string>();

            CameraFeature GPOFeatures = cam.GetCameraFeature(Constants.FEATURE_GPIO);

            float minPolarity = GPOFeatures.parameters[Constants.FEATURE_GPIO_PARAM_POLARITY].MinimumValue;
            float maxPolarity = GPOFeatures.parameters[Constants.FEATURE_GPIO_PARAM_POLARITY].MaximumValue;

            if ((Constants.POLARITY_POSITIVE >= minPolarity) && (Constants.POLARITY_POSITIVE <= maxPolarity))
                polarities.Add("Positive");

            if ((Constants.POLARITY_NEGATIVE >= minPolarity) && (Constants.POLARITY_NEGATIVE <= maxPolarity))
                polarities.Add("Negative");


            return polarities;
        }

        /// <summary>
        /// Selection by number: 1 picks gpos[0], 3 picks gpos[2], anything else picks gpos[1], or
        /// gpos[0] when there is only one line. Polling is stopped before the switch and restarted
        /// after it, and restarts only if the camera reports the new line in input mode.
        /// </summary>
        public void changeGPO(int number, bool bOn)
        {
            if (cam.FeatureSupported((int)Constants.FEATURE_GPIO))
            {
                StopInputStatusThread();
                // Clearing first makes the setter raise a change even when the same entry is
                // picked again.
                CurrentGPO = null;
                if (number == 1)
                {
                    CurrentGPO = gpos[0];

                }
                else if (number == 3)
                {
                    CurrentGPO = gpos[2];

                }
                else if (gpos != null)
                {
                    //No GPO selected before tab change use
                    //the second GPO if possible
                    //GoPro's only have one GPO, so we'll just use that one
                    if (gpos.Count > 1)
                    {
                        CurrentGPO = gpos[1];
                    }
                    else
                    {
                        CurrentGPO = gpos[0];
                    }

                }
                StartInputStatusThread();
            }
            
        }

        /// <summary>
        /// Same number-to-entry mapping as changeGPO, but it also writes the selection's settings
        /// to the camera through UpdateGPO.
        /// </summary>
        public void UpdatefromView(int number)
        {
            selectedGPO = number;
            if (number == 1)
            {
                CurrentGPO = gpos[0];

            }
            else if (number == 3)
            {

                CurrentGPO = gpos[2];
            }
            else if (gpos.Count > 1)
            {
                CurrentGPO = gpos[1];
            }
            else  //Camera may only have GPO 1
            {
                CurrentGPO = gpos[0];
            }
            UpdateGPO(CurrentGPO);

        }
        /// <summary>
        /// Builds the full parameter set from the current line's text fields and writes it to the
        /// camera. On failure, the entry is rebuilt from what the camera really holds. The gpoItem
        /// argument is ignored; CurrentGPO is used.
        /// </summary>
        public void UpdateGPO(object gpoItem)
        {
            //The GPO features return 6 parameter regardless of the actual requested featues. This is okay.
            //Setting it to 4 parameters works only if it's GPO 1 or 2.
            float[] p = new float[GPOFeatures.numberOfParameters];

            // Builds a write for the line given by CurrentGPO.Id, with polarity defaulting to
            // positive unless "Negative" is selected.
            p[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX] = float.Parse(CurrentGPO.Id);
            int mode = Array.FindIndex(gpioModeNames, i => i == CurrentGPO.CurrentMode);
            // Line "3" is always written in input mode, whatever mode is selected.
            if (CurrentGPO.Id == "3")
            {
                mode = Array.FindIndex(gpioModeNames, i => i == "Input");
            }
            p[Constants.FEATURE_GPIO_PARAM_MODE] = mode;
            p[Constants.FEATURE_GPIO_PARAM_POLARITY] = Constants.POLARITY_POSITIVE;
            if (CurrentGPO.CurrentPolarity == "Negative")
            {
                p[Constants.FEATURE_GPIO_PARAM_POLARITY] = Constants.POLARITY_NEGATIVE;
            }


            // Timing values are filled only for lines other than 3: strobe modes take delay and
            // duration, pulse modes take count, duration and interval, and unused slots stay zero.
            // The text fields must hold numbers that float.Parse accepts, or it throws.
            if (CurrentGPO.Id != "3")
            {
                if (((int)p[Constants.FEATURE_GPIO_PARAM_MODE] == Constants.GPIO_MODE_STROBE) || (mode == Array.FindIndex(gpioModeNames, i => i == "ActionStrobe")))
                {
                    p[Constants.FEATURE_TRIGGER_PARAM_DELAY] = float.Parse(CurrentGPO.Delay);
                    p[Constants.FEATURE_GPIO_PARAM_PARAM_2] = float.Parse(CurrentGPO.Duration);
                }

                if (((int)p[Constants.FEATURE_GPIO_PARAM_MODE] == Constants.GPIO_MODE_PULSE) || (mode == Array.FindIndex(gpioModeNames, i => i == "ActionPulse")))
                {
                    p[Constants.FEATURE_GPIO_PARAM_PARAM_1] = float.Parse(CurrentGPO.Number);
                    p[Constants.FEATURE_GPIO_PARAM_PARAM_2] = float.Parse(CurrentGPO.Duration);
                    p[Constants.FEATURE_GPIO_PARAM_PARAM_3] = float.Parse(CurrentGPO.Interval); //this is pulse count;                   
                }
            }

            FeatureFlags fFlags = 0;
            // Fixed six-slot buffer for reading the line's current state before the write.
            float[] p1 = new float[6];
            p1[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX] = float.Parse(CurrentGPO.Id);
            int numParams = 6;


            // Reads the line before writing so bWasInput can record whether it was in input mode;
            // numParams, passed by reference here, is also the count used for the write.
            Api.GetFeature(cam.hCamera, Constants.FEATURE_GPIO, ref fFlags, ref numParams, p1);
            var currentGPOMode = p1[Constants.FEATURE_GPIO_PARAM_MODE];
            bWasInput = false;
            if (currentGPOMode == Constants.GPIO_MODE_INPUT)
            {
                bWasInput = true;
            }
            var status = Api.SetFeature(cam.hCamera, Constants.FEATURE_GPIO, FeatureFlags.MANUAL, numParams, p);
            Thread.Sleep(100);
            if (Api.IsSuccess(status))
            {
               //set on for GPIO
                CurrentGPO.bOn = true;
                // Polling runs only while the written mode is input; any other successful write
                // stops it.
                if ((int)p[Constants.FEATURE_GPIO_PARAM_MODE] == Constants.GPIO_MODE_INPUT)
                {
                    StartInputStatusThread();
                }
                else
                {
                    StopInputStatusThread();
                }
            }
            else
            {
                //Reset fields to what they really are...
                int id = Convert.ToInt32(CurrentGPO.Id);
                fFlags = FeatureFlags.MANUAL;
                // On a failed write the mode list is probed again, which writes each trial mode
                // and then restores the saved values, and the entry is rebuilt from the camera's
                // settings just as in Setup.
                List<string> lstModes = LoadSupportedGpioModes();
                ObservableCollection<string> gpoPolarity = Polaritys();
                p[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX] = id;
                cam.GetFeatureFromCamera(Constants.FEATURE_GPIO, ref fFlags, ref p);

                float gpoMode = p[Constants.FEATURE_GPIO_PARAM_MODE];
                float gpoPolarity1 = p[Constants.FEATURE_GPIO_PARAM_POLARITY];

                GPO gpo = new GPO()
                {
                    Id = id.ToString(),
                    Modes = new ObservableCollection<string>(lstModes),
                };
                gpo.bOn = !((int)fFlags & (int)FeatureFlags.OFF).Equals((int)FeatureFlags.OFF);
                gpo.CurrentMode = gpioModeNames[(int)gpoMode];


                if (!lstModes.Exists(p1a => p1a == gpo.CurrentMode))
                {
                    //If the current mode isn't supported use the first mode
                    gpo.CurrentMode = lstModes[0];
                }
                gpo.Polarity = gpoPolarity;
                gpo.CurrentPolarity = "Negative";
                if (gpoPolarity1 == Constants.POLARITY_POSITIVE)
                {
                    gpo.CurrentPolarity = "Positive";
                }
                gpo.Delay = p[Constants.FEATURE_TRIGGER_PARAM_DELAY].ToString();
                gpo.Duration = p[Constants.FEATURE_GPIO_PARAM_PARAM_2].ToString();
                gpo.Number = p[Constants.FEATURE_GPIO_PARAM_PARAM_1].ToString();
                gpo.Interval = p[Constants.FEATURE_GPIO_PARAM_PARAM_3].ToString();
                // CurrentGPO becomes a new object, so bindings to the old entry lose track of it.
                CurrentGPO = gpo;
                try
                {
                    // Puts the rebuilt entry at position Id-1; any exception from parsing or
                    // indexing is discarded, leaving the collection unchanged.
                    gpos[int.Parse(CurrentGPO.Id) - 1] = gpo;
                }
                catch { }
            }
            // Both paths end with a fresh read, so bOn reflects the camera's flags rather than
            // whether the write succeeded.
            cam.GetFeatureFromCamera(Constants.FEATURE_GPIO, ref fFlags, ref p);
            CurrentGPO.bOn = !((int)fFlags & (int)FeatureFlags.OFF).Equals((int)FeatureFlags.OFF);
            // With reset false this only syncs the model's On state; nothing is sent to the
            // camera.
            turnOnOffGPO(CurrentGPO.bOn ? FeatureFlags.MANUAL : FeatureFlags.OFF, false);
            // Announces through the application's message hub that the line is not enabled.
            if (!CurrentGPO.bOn)
                ((App)Application.Current).messageHub.Publish(new GPOEnabled() { bSuccess = false });
            
        }

        /// <summary>
        /// Starts polling only if the camera reports the current line in input mode.
        /// </summary>
        public void StartInputStatusThread()
        {
            FeatureFlags fFlags = 0;
            float[] p1 = new float[6];
            p1[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX] = float.Parse(CurrentGPO.Id);
            p1[Constants.FEATURE_GPIO_PARAM_MODE] = Constants.GPIO_MODE_INPUT;
            if (CurrentGPO.CurrentPolarity == "Negative")
            {
                p1[Constants.FEATURE_GPIO_PARAM_POLARITY] = Constants.POLARITY_NEGATIVE;
            }
            else
            {
                p1[Constants.FEATURE_GPIO_PARAM_POLARITY] = Constants.POLARITY_POSITIVE;
            }

            int numParams = 6;
                                    
            Api.GetFeature(cam.hCamera, Constants.FEATURE_GPIO, ref fFlags, ref numParams, p1);
            if (p1[Constants.FEATURE_GPIO_PARAM_MODE] == Constants.GPIO_MODE_INPUT)
            {
                // If the run flag is already cleared, Join waits for the old thread, up to one 250
                // ms sleep, before a new one starts; if the flag is still set and the thread
                // alive, nothing happens.
                if (inputStatusThread != null)
                {
                    if (!runStatusUpdate)
                        inputStatusThread.Join();
                    if (!inputStatusThread.IsAlive)
                    {
                        inputStatusThread = new Thread(InputStatusUpdate);
                        inputStatusThread.Name = "InputStatusUpdate";
                        // Background, so the poller does not keep the process running at exit.
                        inputStatusThread.IsBackground = true;
                        runStatusUpdate = true;
                        inputStatusThread.Start();
                    }
                }
                else
                {
                    inputStatusThread = new Thread(InputStatusUpdate);
                    inputStatusThread.Name = "InputStatusUpdate";
                    inputStatusThread.IsBackground = true;
                    runStatusUpdate = true;
                    inputStatusThread.Start();
                }
            }

        }

        /// <summary>
        /// Only clears the flag and does not wait; the thread ends after its current sleep.
        /// </summary>
        public void StopInputStatusThread()
        {
            //GoPro doesn't have an input mode, so the thread doesn't always start. Need to check to be sure it is started before trying to shut it down
            if ((inputStatusThread != null) && inputStatusThread.IsAlive)
            {
                runStatusUpdate = false;
            }
        }

        /// <summary>
        /// Captures CurrentGPO once, so it keeps polling that entry even after the selection
        /// changes. Each cycle that the line is on, it reads the level from parameter 1, truncates
        /// it to int into Status, and then sleeps 250 ms. Exceptions are discarded so the loop
        /// keeps running.
        /// </summary>
        private void InputStatusUpdate()
        {
            FeatureFlags fFlags = 0;
            float[] p1 = new float[6];
            GPO gpo = CurrentGPO;
            p1[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX] = float.Parse(gpo.Id);
            p1[Constants.FEATURE_GPIO_PARAM_MODE] = Constants.GPIO_MODE_INPUT;
            if (gpo.CurrentPolarity == "Negative")
            {
                p1[Constants.FEATURE_GPIO_PARAM_POLARITY] = Constants.POLARITY_NEGATIVE;
            }
            else
            {
                p1[Constants.FEATURE_GPIO_PARAM_POLARITY] = Constants.POLARITY_POSITIVE;
            }

            int numParams = 6;

            while (runStatusUpdate)
            {
                try
                {
                    if (this.getOnFlag())
                    {
                        if (Api.IsSuccess(Api.GetFeature(cam.hCamera, Constants.FEATURE_GPIO, ref fFlags, ref numParams, p1)))
                        {
                            gpo.Status = (int)(p1[Constants.FEATURE_GPIO_PARAM_PARAM_1]);
                        }
                    }
                    Thread.Sleep(250);
                }
                catch
                {

                }
            }

        }
    }
}
