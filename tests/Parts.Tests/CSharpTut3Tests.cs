/*
 * Checks the invoice search form of CSharp_Tut3. Find shows the first invoice and fills DataGrid1
 * with its items. Each move reloads the grid for the invoice then shown. Clear empties the boxes
 * and hides the grid.
 */
using System.Data;
using System.Windows.Forms;
using CSharp_Tut3;
using Xunit;
using static Parts.Tests.FormDriver;

namespace Parts.Tests
{
    public class CSharpTut3Tests
    {
        /// <summary>
        /// The grid's DataSource is cast to a DataTable, so this helper only works while the form
        /// binds the items that way.
        /// </summary>
        static DataTable Items(Form form) => (DataTable)Get<DataGrid>(form, "DataGrid1").DataSource;

        [Fact]
        public void FindShowsTheFirstInvoiceAndItsItems()
        {
            // Moves made before Find must do nothing, so Find still starts at invoice 1001.
            var form = FindAfterMoves<frmSearch>();
            Assert.Equal("1001", Text(form, "txtInvoiceNo"));
            Assert.Equal("PAID", Text(form, "txtStatus"));
            Assert.Equal(2, Items(form).Rows.Count);
            form.Dispose();
        }

        [Fact]
        public void EachMoveReloadsTheItemsOfTheInvoiceShown()
        {
            var form = Show<frmSearch>();
            Click(form, "cmdFind");
            Click(form, "cmdNavigate1");
            Assert.Equal("1001", Text(form, "txtInvoiceNo"));
            // Trace from 1001: Next shows an invoice with 3 items, Last shows 1004, whose first
            // item is a Sweater, and First returns to 1001, whose first item is a Polo Shirt.
            Click(form, "cmdNavigate2");
            Assert.Equal(3, Items(form).Rows.Count);
            Click(form, "cmdNavigate3");
            Assert.Equal("1004", Text(form, "txtInvoiceNo"));
            Assert.Equal("Sweater", Items(form).Rows[0]["STYLE"]);
            Click(form, "cmdNavigate0");
            Assert.Equal("Polo Shirt", Items(form).Rows[0]["STYLE"]);
            form.Dispose();
        }

        [Fact]
        public void ClearEmptiesTheBoxesAndHidesTheGrid()
        {
            var form = Show<frmSearch>();
            Click(form, "cmdFind");
            Click(form, "cmdClearFields");
            Assert.Equal("", Text(form, "txtInvoiceNo") + Text(form, "txtStatus"));
            Assert.False(Get<DataGrid>(form, "DataGrid1").Visible);
            form.Dispose();
        }

        [Fact]
        public void CloseDisposesTheForm() => AssertCloseDisposes<frmSearch>();
    }
}
