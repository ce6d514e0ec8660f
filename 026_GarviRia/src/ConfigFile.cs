/*
 * Saves a camera's settings to a binary file and loads them back. Write queries each supported
 * feature, the LUT values and the camera-to-controller pairings, then serializes them as one
 * CameraData object. Read deserializes that object through a binder limited to the stored types,
 * then pushes features, LUTs and pairings back to the camera and the main view. Read returns false
 * only when opening or deserializing fails; later steps run with whatever the file held. Both
 * methods query up to ten controllers through the camera Api, passing the native ControllerSize
 * result as the entry size.
 */
using PixeLINK;
using GarviRia.Models;
using GarviRia.Views;
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows;
using System.Windows.Controls;
using System.Linq;
using System.Collections.ObjectModel;

namespace GarviRia
{
    public static class ConfigFile
    {
        /// <summary>
        /// Native call whose result GetObjectSize hands to the Api as the size of one
        /// ControllerInformation entry.
        /// </summary>
        [DllImport("AnalysisFrameForHistogram.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int ControllerSize();
        
        /// <summary>
        /// With bJustLUT set, feature values are skipped and only LUT values and controller
        /// pairings are applied. Any exception while opening or deserializing the file, including a
        /// type rejected by CameraDataBinder, returns false before anything is applied.
        /// </summary>
        public static bool Read(CameraContainer cam, string fn, bool bJustLUT = false)
        {
            CameraData cd = null;

            try
            {
                using (Stream fs = File.Open(fn, FileMode.Open))
                {
                    BinaryFormatter bf = new BinaryFormatter();
                    bf.Binder = new CameraDataBinder();
                    cd = (CameraData)bf.Deserialize(fs);
                }
            }
            catch (Exception)
            {
                return false;
            }

            if (!bJustLUT)
            {
                // Each stored feature is set by its ID with its saved flag and its parameters
                // converted to a float array; false is passed as the third argument for every
                // feature.
                foreach (featureData f in cd.features)
                {
                    float[] v = new float[f.parms.Count];

                    for (int i = 0; i < f.parms.Count; i++)
                    {
                        v[i] = (float)f.parms[i];
                    }

                    cam.SetFeature((PixeLINK.Feature)f.featureID, v, false, f.flag);
                }
            }

            // LUT values are applied whether or not bJustLUT is set, taken straight from the file.
            cam.LutXValues = cd.LutXVals;
            cam.LutYValues = cd.LutYVals;

            // A file without pairings leaves controllers alone. For each (camera serial,
            // controller serial) pair, the controller is assigned only if a camera with that
            // serial is open in the main view and AssignController succeeds; otherwise the pair is
            // skipped silently.
            if (cd.controllerPairings != null)
            {
                foreach (Tuple<int, int> tup in cd.controllerPairings)
                {
                    if (((App.Current as App).appView.main.cams.Any(c => c.SerialNumber == tup.Item1.ToString())) &&
                        Api.IsSuccess(Api.AssignController((App.Current as App).appView.main.cams.FirstOrDefault(c => c.SerialNumber == tup.Item1.ToString()).hCamera, tup.Item2)))
                    {
                        var controllerInfoList = new ObservableCollection<ControllerObject>();
                        // The Api fills a fixed array of ten entries, and unused entries keep zero
                        // serial numbers, which is why the list stored on the main view drops
                        // entries whose ControllerSerialNumber is 0.
                        ControllerInformation[] controllerInformation = new ControllerInformation[10];
                        ControllerInformation ci = new ControllerInformation();
                        int controllerInformationArraySize = controllerInformation.Length;
                        Api.GetNumberControllers(controllerInformation, GetObjectSize(ci), ref controllerInformationArraySize);
                        (App.Current as App).appView.main.ControllerInformationList =
                            controllerInformation.Where(c => c.ControllerSerialNumber != 0).ToList();

                        // All ten entries, empty ones included, are wrapped for the combo box, and
                        // the entry whose camera serial matches this pair becomes its
                        // SelectedValue before the focus tab is refreshed.
                        foreach (var item in controllerInformation)
                        {
                            controllerInfoList.Add(new ControllerObject(item));
                        }

                        object obj = controllerInfoList.FirstOrDefault(l => l.ControllerInfo.CameraSerialNumber.ToString() == tup.Item1.ToString());

                        ((App.Current as App).appView.main.cams.FirstOrDefault(c => c.SerialNumber == tup.Item1.ToString()).settings.autoFocus.Content as AutoFocus)
                            .ControllerComboBox.SelectedValue = obj;

                        (App.Current as App).appView.main.UpdateCameraFocusTab();
                    }

                }
            }
            return true;
        }

        /// <summary>
        /// Lets a settings file name only the types that Write stores, so reading a file creates
        /// no object of any other type.
        /// </summary>
        private sealed class CameraDataBinder : SerializationBinder
        {
            /// <summary>
            /// Exactly the types in the CameraData graph that Write stores. Any other name,
            /// including one Type.GetType cannot resolve and so returns null for, throws
            /// SerializationException, which Read turns into a false return.
            /// </summary>
            private static readonly Type[] allowedTypes =
            {
                typeof(CameraData), typeof(featureData), typeof(FeatureFlags), typeof(List<featureData>),
                typeof(List<float>), typeof(List<int>), typeof(List<Tuple<int, int>>), typeof(Tuple<int, int>)
            };

            public override Type BindToType(string assemblyName, string typeName)
            {
                Type t = Type.GetType(typeName + ", " + assemblyName);
                if (Array.IndexOf(allowedTypes, t) < 0)
                    throw new SerializationException("Unexpected type in settings file: " + typeName);
                return t;
            }
        }

        /// <summary>
        /// Serializes the object into a memory stream but returns the native ControllerSize()
        /// value, so the size passed to GetNumberControllers comes from the DLL.
        /// </summary>
        private static int GetObjectSize(object TestObject)
        {
            BinaryFormatter bf = new BinaryFormatter();
            MemoryStream ms = new MemoryStream();
            byte[] Array;
            bf.Serialize(ms, TestObject);
            Array = ms.ToArray();
            return ControllerSize();
        }

        /// <summary>
        /// The file is opened with FileMode.Create only after every camera query has run, and it
        /// replaces any existing file at that path.
        /// </summary>
        public static void Write(CameraContainer cam, string fn)
        {
            CameraData cd = new CameraData();
            CameraInformation cameraInformation = new CameraInformation();
            Api.GetCameraInformation(cam.hCamera, ref cameraInformation);
            cd.serialnum = cameraInformation.SerialNumber;

            cd.features = new List<featureData>();
            int gpioInt = 1;
            // Walks every feature ID from 0 up to the largest Feature enum value and stores only
            // the features the camera reports as supported.
            for (int i = 0; i <= (int)Enum.GetValues(typeof(Feature)).Cast<Feature>().Max(); i++)
            {
                if (cam.FeatureSupported(i))
                {
                    var f = new featureData();
                    CameraFeature currentFeature = cam.GetFeature2(i);
                    f.featureID = i;
                    float[] val = new float[currentFeature.numberOfParameters];
                    // Feature 17 is stored twice. On the first pass the value at
                    // FEATURE_GPIO_PARAM_GPIO_INDEX is preset to 1, gpioInt becomes 2, and i is
                    // stepped back so the loop repeats 17. The second pass presets 2 and raises
                    // gpioInt to 3, which ends the repeat.
                    if (i == 17)
                    {
                        val[GarviRia.Constants.FEATURE_GPIO_PARAM_GPIO_INDEX] = gpioInt;
                        gpioInt++;
                    }
                    cam.GetFeatureFromCamera((Feature)i, ref f.flag, ref val);
                    f.parms = new List<float>(val);
                    cd.features.Add(f);
                    if(gpioInt == 2)
                    {
                        i -= 1;
                    }

                }
            }

            cd.LutXVals = cam.LutXValues;
            cd.LutYVals = cam.LutYValues;

            // Only controllers reporting a nonzero camera serial are saved, as (camera serial,
            // controller serial) pairs that Read later matches against open cameras.
            cd.controllerPairings = new List<Tuple<int,int>>();
            ControllerInformation[] controllerInformation = new ControllerInformation[10];
            ControllerInformation ci = new ControllerInformation();
            int controllerInformationArraySize = controllerInformation.Length;
            Api.GetNumberControllers(controllerInformation, GetObjectSize(ci), ref controllerInformationArraySize);

            foreach (var ctrlInfo in controllerInformation.Where(c => c.CameraSerialNumber != 0))
            {
                Tuple<int, int> sin = new Tuple<int, int>(ctrlInfo.CameraSerialNumber, ctrlInfo.ControllerSerialNumber);
                cd.controllerPairings.Add(sin);
            }

            using (Stream fs = File.Open(fn, FileMode.Create))
            {
                BinaryFormatter bf = new BinaryFormatter();
                bf.Serialize(fs, cd);
            }
        }
    }
}
