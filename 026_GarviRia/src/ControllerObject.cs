using PixeLINK;

namespace GarviRia
{
    /// <summary>
    /// A focus/LED controller as listed in the focus tab.
    /// </summary>
    public class ControllerObject
    {
        public ControllerObject(ControllerInformation controllerInfo)
        {
            ControllerInfo = controllerInfo;
        }

        public ControllerInformation ControllerInfo { get; private set; }

        public override string ToString()
        {
            return "Controller " + ControllerInfo.ControllerSerialNumber;
        }
    }
}
