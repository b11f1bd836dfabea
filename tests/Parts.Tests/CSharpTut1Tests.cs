/*
 * Checks the employee search form of CSharp_Tut1 against the island database by driving it through
 * FormDriver as a user would. Find loads the EMPLOYEE rows (101 to 105) and shows the first. The
 * four move buttons step through the rows without passing either end. Clear empties the boxes and
 * enables Find again. Moves made before a Find, and a Find whose query fails, leave the form
 * working.
 */
using CSharp_Tut1;
using Xunit;
using static Parts.Tests.FormDriver;

namespace Parts.Tests
{
    public class CSharpTut1Tests
    {
        [Fact]
        public void FindShowsTheFirstEmployee()
        {
            var form = Show<frmSearch>();
            Click(form, "cmdFind");
            Assert.Equal("101", Text(form, "txtEmployeeID"));
            Assert.Equal("Smith", Text(form, "txtLastName"));
            Assert.Equal("John", Text(form, "txtFirstName"));
            Assert.Equal("jsmith@island.com", Text(form, "txtEmail"));
            Assert.Equal("52000.00", Text(form, "txtSalary"));
            // Find disables itself once it has loaded the rows; the Clear test checks that it is
            // enabled again.
            Assert.False(Get<System.Windows.Forms.Button>(form, "cmdFind").Enabled);
            form.Dispose();
        }

        [Fact]
        public void MovesStayWithinTheRows()
        {
            var form = Show<frmSearch>();
            Click(form, "cmdFind");
            // Trace from 101: Previous stays on 101 and Next gives 102. Last jumps to 105, where
            // Next stays, Previous steps back to 104, and First returns to 101.
            Click(form, "cmdNavigate1");
            Assert.Equal("101", Text(form, "txtEmployeeID"));
            Click(form, "cmdNavigate2");
            Assert.Equal("102", Text(form, "txtEmployeeID"));
            Click(form, "cmdNavigate3");
            Assert.Equal("105", Text(form, "txtEmployeeID"));
            Click(form, "cmdNavigate2");
            Assert.Equal("105", Text(form, "txtEmployeeID"));
            Click(form, "cmdNavigate1");
            Assert.Equal("104", Text(form, "txtEmployeeID"));
            Click(form, "cmdNavigate0");
            Assert.Equal("101", Text(form, "txtEmployeeID"));
            form.Dispose();
        }

        [Fact]
        public void ClearEmptiesTheBoxesAndEnablesFind()
        {
            var form = Show<frmSearch>();
            Click(form, "cmdFind");
            Click(form, "cmdClearFields");
            Assert.Equal("", Text(form, "txtEmployeeID") + Text(form, "txtLastName") + Text(form, "txtSalary"));
            Assert.True(Get<System.Windows.Forms.Button>(form, "cmdFind").Enabled);
            Click(form, "cmdFind");
            Click(form, "cmdNavigate3");
            Assert.Equal("105", Text(form, "txtEmployeeID"));
            // A second Find after Clear must leave 5 rows in the bound EMPLOYEE table, so Find
            // must not add the rows a second time to those already loaded.
            Assert.Equal(5, form.BindingContext[Get<System.Data.DataSet>(form, "ds"), "EMPLOYEE"].Count);
            form.Dispose();
        }

        [Fact]
        public void MovesBeforeFindAndAFailedFindLeaveTheFormUsable()
        {
            // Runs the moves before any Find and a Find made while EMPLOYEE is renamed away.
            // Neither may throw, and the working Find after them still shows the first employee.
            var form = FindAfterMovesAndAFailedFind<frmSearch>("EMPLOYEE");
            Assert.Equal("101", Text(form, "txtEmployeeID"));
            form.Dispose();
        }

        [Fact]
        public void CloseDisposesTheForm() => AssertCloseDisposes<frmSearch>();
    }
}
