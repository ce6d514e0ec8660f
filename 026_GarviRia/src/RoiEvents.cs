using TinyMessenger;
namespace GarviRia
{
    /// <summary>
    /// Message carrying an ROI rectangle, sent through TinyMessenger. The fields are public so
    /// subscribers can read them directly.
    /// </summary>
    public class RoiEvents : ITinyMessage   //TinyMessenger: ITinyMessage => Required TinyMessenger interface
        
    {
        public double top;
        public double left;
        public double width;
        public double height;
        public bool bDragDone;
        public bool isMove;
        public string id;
        

        /// <summary>
        /// Has no public setter, so instances stay without a sender unless set internally.
        /// </summary>
        public object Sender { get; private set; }  //TinyMessenger: Mandatory interface member
    }
}
