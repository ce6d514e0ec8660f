/*
 * A user setting that is identified only by its name.
 */
namespace GarviRia.Models
{
    public class userSetting
    {
        #region Public Members
        public string Name { get; set; }
        #endregion
    }
}
