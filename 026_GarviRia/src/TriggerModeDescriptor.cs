/*
 * Holds the data for one trigger mode: its number, name and description, whether it takes a
 * parameter and that parameter's name and units, and per-type validity flags.
 */
using System;


namespace GarviRia
{
    public class TriggerModeDescriptor
    {
        public int mode { get; set; }
        public string name { get; set; }
        public string description { get; set; }
        public Boolean takesParam { get; set; }
        public string paramName { get; set; }
        public string paramUnits { get; set; }
        /// <summary>
        /// The constructor stores the caller's array reference, so later changes to that array show
        /// here.
        /// </summary>
        public Boolean[] validWithType;

        public TriggerModeDescriptor(int mode, string name, string desc, Boolean takesParm, string parmname, string parmunits, Boolean[] validWithType)
        {
            this.mode = mode;
            this.name = name;
            this.description = desc;
            this.takesParam = takesParm;
            this.paramName = parmname;
            this.paramUnits = parmunits;
            this.validWithType = validWithType;
        }
    }
}
