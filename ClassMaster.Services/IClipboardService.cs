/*
 * Declares a clipboard contract: objects kept under string ids, alongside one slot that is saved,
 * read or viewed without an id.
 */
namespace ClassMaster.Services
{
    public interface IClipboardService
    {
        object GetObject(string id);
        void RemoveObject(string id);
        void SaveObject(string id, object objectToSave);
        bool IsOnClipBoard (object thisObject);
        bool Contains(string id);
        void SaveToClipboard(object objectToSave);
        object GetFromClipboard();
        object ViewClipboard();
    }
}
