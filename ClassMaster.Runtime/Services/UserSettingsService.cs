/*
 * Creates the UserSettings object lazily on first request and hands that same object back
 * afterwards, so changes made by one caller are seen by the next.
 */
using ClassMaster.Services;

namespace ClassMaster.Runtime.Services
{
    public class UserSettingsService : IUserSettingsService
    {

        ClassMaster.Services.UserSettings _userSettings = null;

        #region IUserSettingsService_methods

        public ClassMaster.Services.UserSettings GetUserSettings()
        {
            if (_userSettings == null)
            {
                _userSettings = new ClassMaster.Services.UserSettings();
                // On a first start the settings are upgraded, the flag cleared, then saved and
                // reloaded.
                if (_userSettings.FirstStart)
                {
                    _userSettings.Upgrade();
                    _userSettings.FirstStart = false;
                    _userSettings.Save();
                    _userSettings.Reload();
                }
            }

            return _userSettings;
        }
        #endregion
    }
}
