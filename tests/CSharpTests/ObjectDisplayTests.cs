/*
 * Hosts one ObjectDisplay in a shown form and drives it the way its callers do: each test hands
 * SetObject an object and a visualizer name, then finds the single visible control of the expected
 * type and checks what it holds. The constructor switches on every visualizer first, All and Shown
 * search the control tree, and Names reads properties through TypeDescriptor so that members a
 * wrapper supplies through its descriptors are counted. The last two tests check WrapperFactory
 * and ObjectConverter on their own, without the form.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using ClassMaster.Runtime;
using IxbeRix.Controls;
using IxbeRix.Reflection;
using IxbeRix.Utilities;
using Sample.Math;
using Xunit;

namespace ClassMaster.Tests
{
    /// <summary>ObjectDisplay as the results pane, parameter preview, clipboard viewer and editors host it.</summary>
    public class ObjectDisplayTests : IDisposable
    {
        /// <summary>
        /// xUnit creates a new instance for each test, so every test starts with a fresh form and
        /// display, and Dispose releases the form.
        /// </summary>
        readonly Form _form = new Form();
        readonly ObjectDisplay _display = new ObjectDisplay();

        public ObjectDisplayTests()
        {
            _display.Dock = DockStyle.Fill;
            // The property names are built by concatenation, so "Text" becomes
            // DisplayTextVisualizer, and all six are set to true before the display joins the
            // form.
            foreach (string p in new[] { "PropertyGrid", "DataGridView", "List", "Text", "Xml", "Html" })
                typeof(ObjectDisplay).GetProperty("Display" + p + "Visualizer").SetValue(_display, true, null);
            _form.Controls.Add(_display);
            // Showing the form is what lets Shown work: a WinForms control reports Visible as true
            // only while its parents are shown too.
            _form.Show();
        }

        public void Dispose() { _form.Dispose(); }

        public static IEnumerable<Control> All(Control c)
        {
            // Pre-order flattening: each child comes right before all of its own descendants,
            // found by recursing into its Controls. The control passed in is not included.
            return c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x)));
        }

        T Shown<T>() where T : Control
        {
            // Single demands exactly one match, so a test fails if no control of type T is visible
            // or if two are.
            return All(_display).OfType<T>().Single(c => c.Visible);
        }

        static string[] Names(object o)
        {
            // Reads names the way a PropertyGrid does, through TypeDescriptor. On a plain
            // Calculator this would list only Calls, because Total is a field.
            return TypeDescriptor.GetProperties(o).Cast<PropertyDescriptor>().Select(p => p.Name).ToArray();
        }

        [Fact]
        public void PropertyGridShowsTheWrapperHonouringInternals()
        {
            // Total is a public field, so finding it among the selected object's properties shows
            // the grid got a wrapper rather than the Calculator. The private _calls stays hidden
            // by default.
            _display.SetObject(new Calculator(5), "PropertyGridVisualizer", true);
            object wrapper = Shown<PropertyGrid>().SelectedObject;
            Assert.Contains("Total", Names(wrapper));
            Assert.DoesNotContain("_calls", Names(wrapper));
            Assert.Equal("PropertyGridVisualizer", _display.CurrentVisualizer);

            // The flag only affects later loads, so the same kind of object is set again before
            // checking that the private field now appears.
            _display.DisplayInternals = true;
            _display.SetObject(new Calculator(5), "PropertyGridVisualizer", true);
            Assert.Contains("_calls", Names(Shown<PropertyGrid>().SelectedObject));
        }

        [Fact]
        public void DataGridHasOneRowPerItem()
        {
            // Three strings give three rows. The table and the one-entry dictionary below give two
            // rows and one row.
            _display.SetObject(new List<string> { "a", "b", "c" }, "DataGridViewVisualizer", true);
            Assert.Equal(3, Shown<DataGridView>().Rows.Count);

            DataTable table = new DataTable();
            table.Columns.Add("N", typeof(int));
            table.Rows.Add(1); table.Rows.Add(2);
            _display.SetObject(table, "DataGridViewVisualizer", true);
            Assert.Equal(2, Shown<DataGridView>().Rows.Count);

            _display.SetObject(new Dictionary<string, int> { { "x", 1 } }, "DataGridViewVisualizer", true);
            Assert.Equal(1, Shown<DataGridView>().Rows.Count);
        }

        [Fact]
        public void ListShowsItemsAndSelectionRaisesListItemChanged()
        {
            object changed = null;
            _display.ListItemChanged += (s, e) => changed = e.ObjectGoto;
            _display.SetObject(new ArrayList { "pear", "apple" }, "ListVisualizer", true);
            ListBox list = Shown<ListBox>();
            // The items come back sorted, so "pear", added first, sits at index 1.
            Assert.Equal(new object[] { "apple", "pear" }, list.Items.Cast<object>().ToArray());
            list.SelectedIndex = 1;
            Assert.Equal("pear", changed);

            // Reloading checks that selection still raises the event for the new items: fig sorts
            // before kiwi, so index 1 is kiwi.
            _display.SetObject(new ArrayList { "fig", "kiwi" }, "ListVisualizer", true);
            Shown<ListBox>().SelectedIndex = 1;
            Assert.Equal("kiwi", changed);
        }

        [Fact]
        public void TextXmlAndHtmlVisualizersHoldTheText()
        {
            XmlDocument doc = new XmlDocument();
            doc.LoadXml("<a><b>1</b></a>");
            // The node list from //b holds the one b element, and the box shows its markup.
            _display.SetObject(doc.SelectNodes("//b"), "XmlVisualizer", true);
            Assert.Equal("<b>1</b>", Shown<TextBox>().Text);

            _display.SetObject(new Pair(1, 2), "TextVisualizer", true);
            // Pair is serialized, and its public field Left appears as an element.
            Assert.Contains("<Left>1</Left>", Shown<TextBox>().Text);
            // XmlSerializer refuses a dictionary: the box empties and the dictionary stays the object.
            Dictionary<string, int> words = new Dictionary<string, int> { { "x", 1 } };
            _display.SetObject(words, "TextVisualizer", true);
            Assert.Equal("", Shown<TextBox>().Text);
            Assert.Same(words, _display.SelectedObject);

            // The HTML visualizer's box gets the value's text, so 42 shows as "42".
            _display.SetObject(42, "HtmlVisualizer", true);
            Assert.Equal("42", Shown<TextBox>().Text);
        }

        [Fact]
        public void ButtonsRaiseTheirEvents()
        {
            List<string> raised = new List<string>();
            object gotoTarget = null;
            _display.ClipboardClick += (s, e) => raised.Add("clipboard");
            _display.GotoClick += (s, e) => { raised.Add("goto"); gotoTarget = e.ObjectGoto; };
            _display.DeleteClick += (s, e) => raised.Add("delete");
            Calculator calc = new Calculator();
            _display.EnableAllButtons(false);
            _display.SetObject(calc, "PropertyGridVisualizer", true);
            // The buttons are looked up by name on the strip called tsDisplay and clicked in the
            // same order the assertion lists the events.
            ToolStrip bar = All(_display).OfType<ToolStrip>().First(t => t.Name == "tsDisplay");
            foreach (string name in new[] { "tsbClipboard", "tsbGoto", "tsbDelete" })
                bar.Items[name].PerformClick();
            Assert.Equal(new[] { "clipboard", "goto", "delete" }, raised);
            // GotoClick hands over the displayed Calculator itself.
            Assert.Same(calc, gotoTarget);
        }

        [Fact]
        public void WrapperPublicOnlyVersusAllMembers()
        {
            // Public-only gives exactly the public field Total and the property Calls. With false,
            // the private _calls joins them.
            Assert.Equal(new[] { "Calls", "Total" }, Names(WrapperFactory.BuildWrapperWithProperties(new Calculator(), true).Wrapper).OrderBy(n => n));
            Assert.Contains("_calls", Names(WrapperFactory.BuildWrapperWithProperties(new Calculator(), false).Wrapper));
            Calculator calc = new Calculator();
            object wrapper = WrapperFactory.BuildWrapperWithProperties(calc, true).Wrapper;
            // Setting Total through the wrapper's descriptor changes the wrapped Calculator, so an
            // edit made through the wrapper reaches the real object.
            TypeDescriptor.GetProperties(wrapper)["Total"].SetValue(wrapper, 9);
            Assert.Equal(9, calc.Total);

            // A struct wraps the same way: Left is a field, and Right is a read-only property
            // whose value 4 comes from the private _right.
            object pair = WrapperFactory.BuildWrapperWithProperties(new Pair(3, 4), true).Wrapper;
            Assert.Equal(new[] { "Left", "Right" }, Names(pair).OrderBy(n => n));
            Assert.Equal(4, TypeDescriptor.GetProperties(pair)["Right"].GetValue(pair));
            Assert.Contains("_right", Names(WrapperFactory.BuildWrapperWithProperties(new Pair(3, 4), false).Wrapper));
        }

        [Fact]
        public void ObjectConverterConversions()
        {
            // An int array becomes a DataTable with one int column named Value and one row per
            // element.
            DataTable values = Assert.IsType<DataTable>(ObjectConverter.ConvertToDataSource(new[] { 1, 2 }));
            Assert.Equal(typeof(int), values.Columns["Value"].DataType);
            Assert.Equal(2, values.Rows.Count);

            // A Hashtable also becomes a table, with each entry's value in a Value column.
            DataTable dict = Assert.IsType<DataTable>(ObjectConverter.ConvertToDataSource(new Hashtable { { "k", "v" } }));
            Assert.Equal("v", dict.Rows[0]["Value"]);

            DataSet ds = new DataSet();
            ds.Tables.Add(new DataTable("T"));
            // A DataSet is not copied: its first table comes back as the same instance.
            Assert.Same(ds.Tables[0], ObjectConverter.ConvertToDataSource(ds));

            List<Calculator> calcs = new List<Calculator> { new Calculator() };
            // A list comes back unchanged, while a lazy Concat sequence comes back as an IList,
            // here holding two items.
            Assert.Same(calcs, ObjectConverter.ConvertToDataSource(calcs));
            Assert.Equal(2, ((IList)ObjectConverter.ConvertToDataSource(calcs.Concat(calcs))).Count);
            // A string gets null even though it enumerates its characters, and so does a lone
            // non-collection object.
            Assert.Null(ObjectConverter.ConvertToDataSource("text"));
            Assert.Null(ObjectConverter.ConvertToDataSource(new Calculator()));

            // Plain text passes through as it is. An XML element turns into its markup, formatted
            // as "<a />".
            Assert.Equal("plain", ObjectConverter.ConvertToEditableXml("plain"));
            XmlDocument doc = new XmlDocument();
            doc.LoadXml("<a/>");
            Assert.Equal("<a />", ObjectConverter.ConvertToEditableXml(doc.DocumentElement));
        }
    }
}
