/*
 * Changes the WinForms collection editor so that it only browses items: the add, remove and
 * reorder buttons are hidden, and each selected item is shown through a wrapper from
 * WrapperFactory. Every form it creates is registered with the ClassMaster editor service when
 * created and unregistered when it closes. The form opens at the location the service last
 * recorded. Its inner property grid also gets the extra toolbar buttons from PropertyGridHelper.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Reflection;
using System.ComponentModel.Design.Serialization;
using ClassMaster.Runtime;
using ClassMaster.Services;
using IxbeRix.Reflection.UI;


namespace IxbeRix.Reflection.UI {
    public class ItemsEditor : CollectionEditor {
       
        /// <summary>
        /// Resolved once in the constructor and used by every form this editor creates and closes.
        /// </summary>
        private ITypeEditorService _editorService = null;
        public ItemsEditor(Type type)
            : base(type) 
             {
                 ClassMasterRuntime runtime = new ClassMasterRuntime();
                 _editorService = runtime.GetService(typeof(ITypeEditorService)) as ITypeEditorService;
        }
        /// <summary>
        /// Keeps the item list single-select, so the SelectedIndexChanged handler below reads just
        /// one SelectedItem.
        /// </summary>
        protected override bool CanSelectMultipleInstances() {
            return false;
        }
      
        protected override CollectionForm CreateCollectionForm() {
            CollectionForm retValue = base.CreateCollectionForm();
          
            retValue.FormClosing += new FormClosingEventHandler(cf_FormClosing);

            // Point.Empty means no location is stored, and the form then centers on its parent
            // instead.
            Point lastLoc = _editorService.GetLastEditorLocation();
            if (lastLoc != Point.Empty) {
                retValue.StartPosition = FormStartPosition.Manual;
                retValue.Location = lastLoc;
            }
            else
                retValue.StartPosition = FormStartPosition.CenterParent;

            // Paired with cf_FormClosing, which removes the registration when the form closes.
            _editorService.AddOpenEditor(retValue);

            retValue.GetType().GetMethod("SuspendEnabledUpdates", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(retValue, null);

            // These are private Button fields of the form. Hiding them leaves the user no button
            // to reorder, add or remove items.
            foreach (string buttonName in new string[] { "downButton", "upButton", "addButton", "removeButton" }) {
                Button button = (Button)retValue.GetType().GetField(buttonName, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(retValue);
                button.Visible = false;
            }

            PropertyGrid propertyBrowser = (PropertyGrid)retValue.GetType().GetField("propertyBrowser", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(retValue);
            PropertyGridHelper.SetUpPropertyGrid(propertyBrowser);

            object[] noargs = null;

            // Only children of the form's top-level controls are scanned, so a ListBox is found
            // only at that second level.
            for (int i = 0; i < retValue.Controls.Count; i++) {
                for (int iter = 0; iter < retValue.Controls[i].Controls.Count; iter++) {
                    if (typeof(System.Windows.Forms.ListBox).IsAssignableFrom(retValue.Controls[i].Controls[iter].GetType())) {
                        System.Windows.Forms.ListBox ctrl = retValue.Controls[i].Controls[iter] as ListBox;
                        // Multicast handlers run in subscription order. This one runs after any
                        // handler attached while the form was built, so its SelectedObject
                        // replaces theirs.
                        ctrl.SelectedIndexChanged += 
                            (sender, args) => {
                                // The list control is expected to expose a non-public PropertyGrid
                                // property. When that property yields null, the selection change
                                // is ignored.
                                PropertyGrid p = sender.GetType().GetProperty("PropertyGrid", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(sender, noargs) as PropertyGrid;
                                if (p != null) {
                                    object item = sender.GetType().GetProperty("SelectedItem", BindingFlags.Instance | BindingFlags.Public).GetValue(sender, noargs);
                                    // Each list entry holds the collection item in its Value
                                    // property, and that item is what the grid shows.
                                    object selected = item.GetType().GetProperty("Value", BindingFlags.Instance | BindingFlags.Public).GetValue(item, noargs);
                                    try {
                                        // The wrapper hides internals unless
                                        // ClassMasterRuntime.DisplayInternals is set. If wrapping
                                        // throws, the raw item is shown instead.
                                        if (selected != null)
                                            p.SelectedObject = WrapperFactory.BuildWrapperWithProperties(selected, !ClassMasterRuntime.DisplayInternals).Wrapper;
                                        else
                                            p.SelectedObject = null;
                                    } catch (Exception) {
                                        p.SelectedObject = selected;
                                    }
                                    // The private label above the grid names the item by its
                                    // ToString, or reads "Null" for a null item.
                                    Label l = (Label)p.ParentForm.GetType().GetField("propertiesLabel", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(p.ParentForm);
                                    l.Text = (selected != null) ? selected.ToString() : "Null";
                                }
                        };
                    }
                }
            }
            return retValue;

        }
        /// <summary>
        /// Undoes the AddOpenEditor call made in CreateCollectionForm and runs on each FormClosing
        /// of a form this editor created.
        /// </summary>
        internal void cf_FormClosing(object sender, FormClosingEventArgs e) {
            _editorService.RemoveOpenEditor();
        }
    }
}
