/*
 * Adds two extra buttons to a PropertyGrid's toolbar through the grid's non-public members, and
 * supplies their click handlers. SetUpPropertyGrid reads the grid's private toolStrip and appends
 * a separator. It then registers two embedded bitmaps in the grid's image list with AddImage, and
 * builds buttons with CreatePushButton that are wired to OnPGCloseAll and OnAddToClipBoard. Each
 * handler walks up from the clicked ToolStripButton to reach its form or grid, then resolves a
 * service from a new ClassMasterRuntime.
 */
using System;
using System.Windows.Forms;
using IxbeRix.Reflection.UI;
using System.Drawing;
using System.Reflection;
using ClassMaster.Services;
using ClassMaster.Runtime;

namespace IxbeRix.Reflection {
    class PropertyGridHelper {

        internal static void SetUpPropertyGrid(PropertyGrid pg) {
            Type t = typeof(PropertyGrid);
            FieldInfo toolfield = null;
            ToolStrip toolStrip = null;
            ToolStripSeparator sep = null;
            ToolStripButton closeAll = null;
            ToolStripButton addToClipboard = null;
            Bitmap closeBmp = null;
            Bitmap clipboardBmp = null;
            try {
                // The toolbar is a private field, so it is read by reflection. If this or any
                // later member is absent, the exception ends setup in the empty catch, and items
                // already added stay on the toolbar.
                toolfield = t.GetField("toolStrip", BindingFlags.NonPublic | BindingFlags.Instance);
                toolStrip = (ToolStrip)toolfield.GetValue(pg);

                MethodInfo createSep = t.GetMethod("CreateSeparatorButton", BindingFlags.NonPublic | BindingFlags.Instance);
                sep = (ToolStripSeparator)createSep.Invoke(pg, null);
                toolStrip.Items.Add(sep);

                EventHandler closeAllHandler = new EventHandler(OnPGCloseAll);
                EventHandler clipboardhandler = new EventHandler(OnAddToClipBoard);

                // Bitmap(Type, string) loads an embedded resource from WrapperFactory's assembly,
                // with the name scoped to that type's namespace.
                closeBmp = new Bitmap(typeof(WrapperFactory), "closeAll.bmp");
                clipboardBmp = new Bitmap(typeof(WrapperFactory), "objectclipboard.bmp");

                MethodInfo addImage = t.GetMethod("AddImage", BindingFlags.NonPublic | BindingFlags.Instance);
                object[] args = new object[] { closeBmp };
                // AddImage returns the index the bitmap received, and CreatePushButton picks its
                // image by that index. Each bitmap must therefore be added before its button is
                // built.
                int imageIndex = (int)addImage.Invoke(pg, args);

                MethodInfo addPushButton = t.GetMethod("CreatePushButton", BindingFlags.NonPublic | BindingFlags.Instance);
                args = new object[] { "close all windows", imageIndex, closeAllHandler };
                closeAll = (ToolStripButton)addPushButton.Invoke(pg, args);

                // The separator was added first, so both new buttons sit to its right, after the
                // grid's built-in buttons.
                toolStrip.Items.Add(closeAll);


                args = new object[] { clipboardBmp };
                imageIndex = (int)addImage.Invoke(pg, args);

                args = new object[] { "Save object to clipboard", imageIndex, clipboardhandler };
                
                addToClipboard = (ToolStripButton)addPushButton.Invoke(pg, args);

                toolStrip.Items.Add(addToClipboard);
            }
            catch (Exception) {

            }
        }

        /// <summary>
        /// First closes the form that hosts the clicked toolbar button, then has the editor service
        /// close the editors registered through AddOpenEditor, such as ItemsEditor forms.
        /// </summary>
        internal static void OnPGCloseAll(object sender, EventArgs args) {
            ((ToolStripButton)sender).GetCurrentParent().FindForm().Close();
            ClassMasterRuntime runtime = new ClassMasterRuntime();
            ITypeEditorService editorService = runtime.GetService(typeof(ITypeEditorService)) as ITypeEditorService;
            editorService.CloseAllOpenEditors();
        }
        internal static void OnAddToClipBoard(object sender, EventArgs args) {
            object obj = null;
            // The toolstrip's container control is taken to be the PropertyGrid itself. That holds
            // when the button was added by SetUpPropertyGrid.
            PropertyGrid pg = (PropertyGrid)((ToolStripButton)sender).GetCurrentParent().GetContainerControl();
            object selectedObject = pg.SelectedObject;
            if (selectedObject != null) {
                // A selected object with a private wrappedInstance field is treated as a wrapper,
                // and the object it holds is saved instead. Any other object is saved as it is,
                // and with no selection nothing is saved.
                FieldInfo wrappedfield = selectedObject.GetType().GetField("wrappedInstance", BindingFlags.NonPublic | BindingFlags.Instance);
                if (wrappedfield != null)
                    obj = wrappedfield.GetValue(selectedObject);
                else
                    obj = selectedObject;
                ClassMasterRuntime runtime = new ClassMasterRuntime();

                IClipboardService clipService = runtime.GetService(typeof(IClipboardService)) as IClipboardService;
                // When the runtime offers no clipboard service, the click does nothing.
                if (clipService != null) {
                    clipService.SaveToClipboard(obj);
                }
            }
        }
    }
}
