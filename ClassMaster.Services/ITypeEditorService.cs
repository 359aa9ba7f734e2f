/*
 * Declares tracking of open editor forms, including closing them all and reading the last editor
 * location.
 */
using System.Drawing;
using System.Windows.Forms;

namespace ClassMaster.Services
{
    public interface ITypeEditorService
    {
        void CloseAllOpenEditors();
        void AddOpenEditor(Form editor);
        Point GetLastEditorLocation();        
        void RemoveOpenEditor();
    }
}
