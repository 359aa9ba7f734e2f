/*
 * Declares a single call that returns the UserSettings instance.
 */
namespace ClassMaster.Services
{
    public interface IUserSettingsService
    {
        UserSettings GetUserSettings();
    }
}
