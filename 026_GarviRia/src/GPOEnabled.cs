using TinyMessenger;

namespace GarviRia
{
    /// <summary>
    /// Message reporting the outcome of enabling the GPO through bSuccess.
    /// </summary>
    public class GPOEnabled : ITinyMessage   //TinyMessenger: ITinyMessage => Required TinyMessenger interface

    {
        public bool bSuccess;
        public object Sender { get; private set; }  //TinyMessenger: Mandatory interface member
    }
}
