/*
 * Exercises the editors attached to a wrapped Holder's properties by doing what a PropertyGrid
 * does: build the wrapper, ask the property descriptor for its UITypeEditor, and call EditValue
 * with a minimal context and the current value. The editors open modal dialogs, so each test
 * passes Edit one handler per dialog, in the order the dialogs open, and the handlers click
 * through them before the result is checked. The editor service taken from ClassMasterRuntime is
 * read for the cascade position and used to close open editors.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Linq;
using System.Windows.Forms;
using ClassMaster.Runtime;
using ClassMaster.Services;
using IxbeRix.Controls;
using IxbeRix.Reflection;
using IxbeRix.TypeEditors;
using Sample.Math;
using Xunit;

namespace ClassMaster.Tests
{
    /// <summary>The editors behind a wrapped object's "..." buttons, called as the property grid calls them.</summary>
    public class TypeEditorTests
    {
        /// <summary>
        /// A minimal context with no container and no services. OnComponentChanging returns true so
        /// that a change is not vetoed.
        /// </summary>
        class Context : ITypeDescriptorContext
        {
            public Context(object instance, PropertyDescriptor descriptor) { Instance = instance; PropertyDescriptor = descriptor; }
            public IContainer Container { get { return null; } }
            public object Instance { get; private set; }
            public PropertyDescriptor PropertyDescriptor { get; private set; }
            public bool OnComponentChanging() { return true; }
            public void OnComponentChanged() { }
            public object GetService(Type serviceType) { return null; }
        }

        /// <summary>
        /// xUnit creates a fresh instance for each test, so every test gets a new holder. Additions
        /// to Items in the collection test show up only in that test's run.
        /// </summary>
        readonly Holder _holder = new Holder { Calc = new Calculator(7), Items = new List<Calculator> { new Calculator(1), new Calculator(2) }, Note = "hello" };
        readonly ITypeEditorService _editors = (ITypeEditorService)new ClassMasterRuntime().GetService(typeof(ITypeEditorService));

        /// <summary>Opens the editor of the wrapper's property as the grid does; returns what it hands back.</summary>
        object Open(string property, Type expectedEditor)
        {
            // True asks for the public-only wrapper, so Calc, Items and Note are the properties
            // found.
            object wrapper = WrapperFactory.BuildWrapperWithProperties(_holder, true).Wrapper;
            PropertyDescriptor pd = TypeDescriptor.GetProperties(wrapper)[property];
            UITypeEditor editor = (UITypeEditor)pd.GetEditor(typeof(UITypeEditor));
            Assert.IsType(expectedEditor, editor);
            // The service provider is null, and the editor receives the current value, which for
            // Note is "hello".
            return editor.EditValue(new Context(wrapper, pd), null, pd.GetValue(wrapper));
        }

        object Edit(string property, Type expectedEditor, params Action<Form>[] handlers)
        {
            object result = null;
            // Drive runs Open while the handlers operate the dialogs it opens. The result is
            // captured in the closure and returned once Drive finishes.
            Dialogs.Drive(() => result = Open(property, expectedEditor), handlers);
            return result;
        }

        static void Pick(Control display, string item)
        {
            // The tscEdit combo on the display's strip chooses what the display holds. The tests
            // pick "<New>" to get a fresh instance.
            ToolStrip bar = Dialogs.Find<ToolStrip>(display, "tsDisplay");
            ((ToolStripComboBox)bar.Items["tscEdit"]).SelectedItem = item;
        }

        [Fact]
        public void ObjectEditorShowsTheValueAndReturnsItsEditedValue()
        {
            object shown = null;
            object result = Edit("Calc", typeof(ObjectUITypeEditor), f =>
            {
                // The title joins the property name with the value's type name.
                Assert.Equal("Calc (Calculator)", f.Text);
                ObjectDisplay display = Dialogs.Find<ObjectDisplay>(f, "objectDisplay");
                shown = display.SelectedObject;
                Pick(display, "<New>");
                Dialogs.Find<Button>(f, "btnOk").PerformClick();
            });
            Assert.Same(_holder.Calc, shown);
            Assert.IsType<Calculator>(result);
            // After "<New>" and OK, the editor returns a different Calculator from the one it
            // showed.
            Assert.NotSame(_holder.Calc, result);
        }

        [Fact]
        public void StringEditorShowsTheTextAndReturnsTheEditedText()
        {
            object result = Edit("Note", typeof(XmlUITypeEditor), f =>
            {
                // A string property gets a text box holding its current value, and OK returns the
                // box's new text.
                TextBox box = ObjectDisplayTests.All(f).OfType<TextBox>().Single(t => t.Visible);
                Assert.Equal("hello", box.Text);
                box.Text = "changed";
                Dialogs.Find<Button>(f, "btnOk").PerformClick();
            });
            Assert.Equal("changed", result);
        }

        [Fact]
        public void CancelGivesBackTheValueTheEditorOpenedWith()
        {
            object result = Edit("Note", typeof(XmlUITypeEditor), f =>
            {
                ObjectDisplayTests.All(f).OfType<TextBox>().Single(t => t.Visible).Text = "changed";
                // Cancel discards the typed text and returns the value the editor opened with.
                Dialogs.Find<Button>(f, "btnCancel").PerformClick();
            });
            Assert.Equal("hello", result);
        }

        [Fact]
        public void CollectionEditorListsShowsTheSelectedItemAndAdds()
        {
            object selected = null;
            int addedItems = 0;
            Edit("Items", typeof(CollectionUITypeEditor), f =>
            {
                // The list visualizer sits inside the panel pnlVisualizers of the collection
                // display and shows both items.
                ListBox list = Dialogs.Find<ObjectDisplay>(f, "objectDisplayCollection").Controls.Find("pnlVisualizers", true)[0].Controls.OfType<ListBox>().Single();
                Assert.Equal(2, list.Items.Count);
                list.SelectedItem = _holder.Items[1];
                // Selecting an item in the list shows that same item in the second display.
                selected = Dialogs.Find<ObjectDisplay>(f, "objectDisplayItem").SelectedObject;
                // Add opens the item creator, which the second handler operates, and the list
                // grows to three at once.
                Dialogs.Find<Button>(f, "btnAdd").PerformClick();
                addedItems = list.Items.Count;
                // Cancel still leaves three items in the holder, because the added item went
                // straight into the holder's list.
                Dialogs.Find<Button>(f, "btnCancel").PerformClick();
            }, f =>
            {
                Assert.IsType<ItemCreatorForm>(f);
                Pick(Dialogs.Find<ObjectDisplay>(f, "objectDisplay"), "<New>");
                Dialogs.Find<Button>(f, "btnOk").PerformClick();
            });
            Assert.Same(_holder.Items[1], selected);
            Assert.Equal(3, _holder.Items.Count);
            Assert.Equal(3, addedItems);
        }

        [Fact]
        public void EditorsCascadeAndCloseAllClosesThem()
        {
            Point first = Point.Empty, second = Point.Empty;
            Edit("Calc", typeof(ObjectUITypeEditor), f =>
            {
                first = f.Location;
                // Before a second editor opens, the service already reports the next spot 20
                // pixels right of and below the first: a first editor at (100,100) gives
                // (120,120).
                Assert.Equal(new Point(first.X + 20, first.Y + 20), _editors.GetLastEditorLocation());
                // Opening another editor from inside the first dialog brings up the form that the
                // second handler receives.
                Open("Calc", typeof(ObjectUITypeEditor));
            }, g =>
            {
                second = g.Location;
                // Closing every open editor also ends the first dialog, which lets Drive return,
                // and resets the next location to Point.Empty.
                _editors.CloseAllOpenEditors();
            });
            Assert.Equal(new Point(first.X + 20, first.Y + 20), second);
            Assert.Equal(Point.Empty, _editors.GetLastEditorLocation());
        }
    }
}
