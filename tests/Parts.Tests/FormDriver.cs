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

        // Moves before the first Find, which must do nothing, then Find.
        public static T FindAfterMoves<T>() where T : Form, new()
        {
            var form = Show<T>();
            Click(form, "cmdNavigate2");
            Click(form, "cmdNavigate3");
            Click(form, "cmdFind");
            return form;
        }

        // Moves before the first Find, then a Find whose query fails on the server: neither
        // throws, the error is shown and Find stays enabled. Returns the form after a Find that
        // works.
        public static T FindAfterMovesAndAFailedFind<T>(string table) where T : Form, new()
        {
            var form = Show<T>();
            Click(form, "cmdNavigate2");
            Click(form, "cmdNavigate3");
            Assert.NotNull(WithoutTable(table, () => Message(() => Click(form, "cmdFind"))));
            Assert.True(Get<Button>(form, "cmdFind").Enabled);
            Click(form, "cmdFind");
            return form;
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

        // Runs the action while the named table is away, so that a query on it fails on the
        // server, and returns what the action returns.
        public static TResult WithoutTable<TResult>(string table, Func<TResult> action)
        {
            Sql("RENAME TABLE " + table + " TO " + table + "_AWAY");
            try { return action(); }
            finally { Sql("RENAME TABLE " + table + "_AWAY TO " + table); }
        }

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
