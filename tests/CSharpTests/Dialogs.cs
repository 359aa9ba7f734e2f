using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace ClassMaster.Tests
{
    /// <summary>
    /// Drives the modal dialogs an action opens, as a user would: each new modal form is handed, in
    /// the order it appears, to the next handler; a form with no handler left is closed.
    /// </summary>
    public static class Dialogs
    {
        public static List<Form> Drive(Action action, params Action<Form>[] handlers)
        {
            HashSet<Form> seen = new HashSet<Form>(Application.OpenForms.Cast<Form>());
            List<Form> shown = new List<Form>();
            List<Timer> timers = new List<Timer>();
            Exception failure = null;
            Action watch = null;
            watch = () =>
            {
                // Mono does not re-enter a busy timer, so a handler that opens a nested dialog
                // leaves the watching to a fresh timer.
                Timer timer = new Timer { Interval = 50 };
                timers.Add(timer);
                timer.Tick += (s, e) =>
                {
                    Form f = Application.OpenForms.Cast<Form>().FirstOrDefault(o => !seen.Contains(o) && o.Visible && o.Modal);
                    if (f == null) return;
                    seen.Add(f);
                    shown.Add(f);
                    timer.Stop();
                    watch();
                    try
                    {
                        if (failure != null || shown.Count > handlers.Length) f.Close();
                        else handlers[shown.Count - 1](f);
                    }
                    catch (Exception ex)
                    {
                        // A failing check closes the dialogs so the action returns to report it.
                        failure = failure ?? ex;
                        shown.ForEach(o => o.Close());
                    }
                };
                timer.Start();
            };
            watch();
            try { action(); }
            finally { timers.ForEach(t => { t.Stop(); t.Dispose(); }); }
            if (failure != null)
                throw new Exception("A dialog's handler failed", failure);
            return shown;
        }

        public static T Find<T>(Control parent, string name) where T : Control
        {
            return (T)parent.Controls.Find(name, true).Single();
        }

        /// <summary>Answers a file dialog with a path, typed into its file name box.</summary>
        public static Action<Form> ChooseFile(string path)
        {
            return f =>
            {
                IEnumerable<Control> all = ObjectDisplayTests.All(f);
                all.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = path;
                all.OfType<Button>().First(b => b.Text == "Open" || b.Text == "Save").PerformClick();
            };
        }

        /// <summary>All the text a dialog shows, for checking its message; Mono's message box draws its own.</summary>
        public static string Text(Control c)
        {
            FieldInfo message = c.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
            return c.Text + " " + (message == null ? "" : message.GetValue(c) + " ") + string.Join(" ", c.Controls.Cast<Control>().Select(Text));
        }
    }
}
