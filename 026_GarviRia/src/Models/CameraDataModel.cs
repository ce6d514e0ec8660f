/*
 * Serializable snapshot of one camera, keyed by serial number. It holds integer pairs, a list of
 * per-feature records with an ID, a flag and float parameters, and two integer lists for
 * lookup-table values.
 */
using System;
using System.Collections.Generic;
using PixeLINK;

namespace GarviRia.Models
{
    [Serializable]
    public class CameraData
    {
        public String serialnum;
        public List<Tuple<int, int>> controllerPairings;
        public List<featureData> features;
        public List<int> LutXVals;
        public List<int> LutYVals;
    }

    [Serializable]
    public class featureData
    {
        public int featureID;
        public FeatureFlags flag;

        public List<float> parms { get; set; }
    }
}
