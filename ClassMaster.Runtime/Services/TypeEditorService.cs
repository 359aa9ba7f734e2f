using ClassMaster.Services;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

namespace ClassMaster.Runtime.Services
{
    /// <summary>
    /// Open editors are tracked last-in, first-out in a static stack shared by every instance of
    /// this service.
    /// </summary>
    public class TypeEditorService : ITypeEditorService
    {
        private static Stack<Form> OpenEditors = new Stack<Form>();

        #region ITypeEditorService Members

        /// <summary>
        /// Closes newest first, marking each as cancelled so a modal caller sees Cancel. The stack
        /// is emptied first: under Mono a closing editor's RemoveOpenEditor runs inside Close and
        /// would otherwise pop the next editor before it is closed.
        /// </summary>
        public void CloseAllOpenEditors()
        {
            Form[] editors = OpenEditors.ToArray();
            OpenEditors.Clear();
            foreach (Form editor in editors)
            {
                editor.DialogResult = DialogResult.Cancel;
                editor.Close();
            }
        }

        public void AddOpenEditor(Form editor)
        {
            OpenEditors.Push(editor);
        }

        /// <summary>
        /// Pops the top entry whichever form is closing, so callers must remove editors in the
        /// reverse order they were added.
        /// </summary>
        public void RemoveOpenEditor()
        {
            if (OpenEditors.Count > 0)
                OpenEditors.Pop();
        }

        /// <summary>
        /// Offsets the newest editor by 20 pixels right and down to cascade the next one; with none
        /// open it returns Point.Empty.
        /// </summary>
        public Point GetLastEditorLocation()
        {
            if (OpenEditors.Count > 0)
            {
                Form form = OpenEditors.Peek();
                return new Point(form.Location.X + 20, form.Location.Y + 20);
            }
            else
                return Point.Empty;

        }

        #endregion
    }
}
