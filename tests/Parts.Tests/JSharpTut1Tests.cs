/*
 * Drives the JSharp_Tut1 employee search form through its buttons and checks its text boxes, the
 * rows bound from its data set and the EMPLOYEE table. Each test shows a fresh form, mostly
 * through Find, and disposes it at the end. Tests that write to the table put the seed values back
 * in a finally block, so the other tests still see them.
 */
using System.Windows.Forms;
using JSharp_Tut1;
using Xunit;
using static Parts.Tests.FormDriver;

namespace Parts.Tests
{
    public class JSharpTut1Tests
    {
        /// <summary>
        /// Shows a new form, types the text into the search box and presses Find; the tests expect
        /// an empty search to bring back all five seeded rows.
        /// </summary>
        static frmSearch Find(string soundsLike)
        {
            var form = Show<frmSearch>();
            Get<TextBox>(form, "txtSearch").Text = soundsLike;
            Click(form, "cmdFind");
            return form;
        }

        static int Rows(frmSearch form) => form.BindingContext[form.ds, "EMPLOYEE"].Count;

        [Fact]
        public void FindListsTheEmployeesWhoseNameSoundsAlike()
        {
            // Smyth matches the stored name Smith by sound, while Jones does not, so no Jones row
            // may be loaded.
            var form = Find("Smyth");
            Assert.Equal("Smith", Text(form, "txtLastName"));
            Assert.DoesNotContain(form.ds.Tables["EMPLOYEE"].Select(), row => (string)row["LAST_NAME"] == "Jones");
            Click(form, "cmdClearFields");
            Assert.Equal("", Text(form, "txtSearch"));
            Click(form, "cmdFind");
            Assert.Equal(5, Rows(form));
            form.Dispose();
        }

        [Fact]
        public void MovesStopAtBothEnds()
        {
            var form = Find("");
            // The expected IDs show the button roles: 1 on the first row stays on 101, 2 steps
            // forward, 3 goes to the last row where 2 no longer moves, and 0 returns to the first.
            Click(form, "cmdNavigate1");
            Assert.Equal("101", Text(form, "txtEmployeeID"));
            Click(form, "cmdNavigate2");
            Assert.Equal("102", Text(form, "txtEmployeeID"));
            Click(form, "cmdNavigate3");
            Click(form, "cmdNavigate2");
            Assert.Equal("105", Text(form, "txtEmployeeID"));
            Click(form, "cmdNavigate0");
            Assert.Equal("101", Text(form, "txtEmployeeID"));
            form.Dispose();
        }

        [Fact]
        public void SaveWritesTheBoxesToTheEmployeeShown()
        {
            var form = Find("");
            Click(form, "cmdNavigate2");
            try
            {
                Get<TextBox>(form, "txtLastName").Text = "Smythe";
                Get<TextBox>(form, "txtSalary").Text = "63500.50";
                // Saving row 102 must report Record Updated and store both edited boxes, the
                // salary with its two decimals.
                Assert.Equal("Record Updated", Message(() => Click(form, "cmdSave")));
                Assert.Equal("Smythe 63500.50", Sql("SELECT CONCAT(LAST_NAME, ' ', CURRENT_SALARY) FROM EMPLOYEE WHERE EMPLOYEE_ID = 102"));
                Get<TextBox>(form, "txtEmployeeID").Text = "999";
                Assert.Null(Message(() => Click(form, "cmdSave")));
            }
            finally
            {
                // Puts back the seed values of row 102, so other tests find Smyth and the original
                // salary.
                Sql("UPDATE EMPLOYEE SET LAST_NAME = 'Smyth', CURRENT_SALARY = 61000 WHERE EMPLOYEE_ID = 102");
                form.Dispose();
            }
        }

        [Fact]
        public void MovesBeforeFindAndAFailedFindLeaveTheFormUsable()
        {
            var form = FindAfterMovesAndAFailedFind<frmSearch>("EMPLOYEE");
            Assert.Equal("101", Text(form, "txtEmployeeID"));
            form.Dispose();
        }

        [Fact]
        public void ASaveThatFailsShowsTheErrorAndChangesNothing()
        {
            var form = Find("Jones");
            Get<TextBox>(form, "txtSalary").Text = "many";
            // A salary that is not a number must fail with an error naming the column, and row 103
            // from the Jones search keeps 48500.00.
            Assert.Contains("CURRENT_SALARY", Message(() => Click(form, "cmdSave")));
            Assert.Equal("48500.00", Sql("SELECT CURRENT_SALARY FROM EMPLOYEE WHERE EMPLOYEE_ID = 103").ToString());
            form.Dispose();
        }

        [Fact]
        public void ClearEmptiesTheBoxesAndEnablesFind()
        {
            var form = Find("Jones");
            Click(form, "cmdClearFields");
            Assert.Equal("", Text(form, "txtEmployeeID") + Text(form, "txtLastName") + Text(form, "txtSearch"));
            Assert.True(Get<Button>(form, "cmdFind").Enabled);
            form.Dispose();
        }

        [Fact]
        public void CloseDisposesTheForm() => AssertCloseDisposes<frmSearch>();
    }
}
