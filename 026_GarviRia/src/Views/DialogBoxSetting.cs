/*
 * Button sets, icons and results for dialog boxes. The results cover only OK, Cancel, Yes and No.
 */
namespace GarviRia.Views
{
    public enum DialogBoxButton
    {
        OK, OKCancel, YesNo, YesNoCancel
    }

    public enum DialogBoxImage
    {
        Application, Asterisk, Error, Exclamation, Hand, Question, Shield, Warning, WinLogo, None
    }

    public enum DialogBoxResult
    {
        OK, Cancel, Yes, No
    }

}
