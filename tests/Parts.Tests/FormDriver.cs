using System;
using System.Reflection;
using System.Windows.Forms;
using Gupta.SQLBase.Data;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Parts.Tests
{
    // Drives a form the way a user does: shows it, clicks its buttons, reads its boxes, and
    // answers the message box that a job shows.
    static class FormDriver
    {
        const BindingFlags Members = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;

        public static T Show<T>() where T : Form, new()
        {
            var form = new T();
            form.Show();
            Application.DoEvents();
            return form;
        }

        public static T Get<T>(Form form, string field) => (T)form.GetType().GetField(field, Members).GetValue(form);

        public static string Text(Form form, string box) => Get<Control>(form, box).Text;

        public static void Click(Form form, string button)
        {
            Get<Button>(form, button).PerformClick();
            Application.DoEvents();
        }

        public static void AssertCloseDisposes<T>() where T : Form, new()
        {
            var form = Show<T>();
            Click(form, "cmdClose");
            Assert.True(form.IsDisposed);
        }

        // Runs the action and returns the text of the message box it shows (null when none),
        // closing the box as a user would.
        public static string Message(Action action)
        {
            string text = null;
            var timer = new Timer { Interval = 100 };
            timer.Tick += (sender, e) =>
            {
                foreach (Form open in Application.OpenForms)
                    if (open.GetType().Name == "MessageBoxForm")
                    {
                        text = (string)open.GetType().GetField("msgbox_text", Members).GetValue(open);
                        open.Close();
                        return;
                    }
            };
            timer.Start();
            try { action(); }
            finally { timer.Dispose(); }
            return text;
        }

        // One statement against the island database through the stand-in, for a test's own
        // set-up, check or restore.
        public static object Sql(string sql, params object[] values) => SqlOn("island", sql, values);

        public static object SqlOn(string database, string sql, params object[] values)
        {
            using (var conn = new SQLBaseConnection("data source=" + database))
            {
                conn.Open();
                var cmd = new SQLBaseCommand(sql, conn);
                for (int i = 0; i < values.Length; i++)
                    cmd.Parameters.Add(new SQLBaseParameter("p" + i, values[i]));
                return cmd.ExecuteScalar();
            }
        }
    }
}
