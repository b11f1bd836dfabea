/*
 * Runs one set of invoice edit tests against two forms named frmSearch, each in its own namespace,
 * through the generic InvoiceEditTests<T>. The tests cover Find and moves reloading the item grid,
 * saving the colour combo and typed cells, the adapter's connection being closed after each load,
 * and Clear. Tests that write to INVOICE_ITEM put the changed row back in a finally block. Because
 * FormDriver turns off parallel runs, the tests that follow see the seeded values again.
 */
using System.Data;
using System.Windows.Forms;
using Gupta.SQLBase.Data;
using Xunit;
using static Parts.Tests.FormDriver;

namespace Parts.Tests
{
    /// <summary>
    /// Each empty subclass gives xUnit a concrete class to run, so every test below runs once for
    /// each form.
    /// </summary>
    public class CSharpTut4Tests : InvoiceEditTests<CSharp_Tut4.frmSearch> { }

    public class JSharpTut4Tests : InvoiceEditTests<JSharp_Tut4.frmSearch> { }

    // Invoice browse and update: the jobs of parts 002 and 011, whose forms share their names.
    public abstract class InvoiceEditTests<T> where T : Form, new()
    {
        static int GridRows(Form form) => ((DataTable)Get<DataGrid>(form, "DataGrid1").DataSource).Rows.Count;

        [Fact]
        public void FindShowsTheFirstInvoiceAndItsItems()
        {
            var form = Show<T>();
            Click(form, "cmdFind");
            Assert.Equal("1001", Text(form, "txtInvoiceNo"));
            Assert.Equal("Atlantic Outfitters", Text(form, "txtCompanyName"));
            Assert.Equal(2, GridRows(form));
            form.Dispose();
        }

        [Fact]
        public void MovesReloadTheItemsOfTheInvoiceShown()
        {
            var form = Show<T>();
            Click(form, "cmdFind");
            Click(form, "cmdNavigate2");
            Assert.Equal("1002", Text(form, "txtInvoiceNo"));
            Assert.Equal(3, GridRows(form));
            // From 1002, Last then Previous lands on 1003, so the grid's first row must belong to
            // invoice 1003.
            Click(form, "cmdNavigate3");
            Click(form, "cmdNavigate1");
            Assert.Equal("1003", Text(form, "txtInvoiceNo"));
            Assert.Equal("1003", ((DataTable)Get<DataGrid>(form, "DataGrid1").DataSource).Rows[0]["INVOICE_NO"].ToString());
            Click(form, "cmdNavigate0");
            Assert.Equal(2, GridRows(form));
            form.Dispose();
        }

        [Fact]
        public void SaveWritesTheComboColourAndTypedCells()
        {
            var form = Show<T>();
            Click(form, "cmdFind");
            var grid = Get<DataGrid>(form, "DataGrid1");
            try
            {
                // Column 4 holds the colour: making that cell current must show MyCombo over it,
                // as wide as the cell.
                grid.CurrentCell = new DataGridCell(0, 4);
                var combo = Get<ComboBox>(form, "MyCombo");
                Assert.True(combo.Visible);
                Assert.Equal(grid.GetCellBounds(0, 4).Width, combo.Width);
                combo.SelectedItem = "Yellow";
                // Columns 5 and 6 are the quantity and the price, which the second check reads
                // back as "7 30.25".
                grid[0, 5] = 7;
                grid[0, 6] = 30.25m;
                // Moving to another row ends the edit of row 0, so its values reach the DataTable
                // before Save runs.
                grid.CurrentCell = new DataGridCell(1, 0);
                Assert.Equal("Records Updated", Message(() => Click(form, "cmdSave")));
                Assert.Equal("Yellow", Sql("SELECT COLOR FROM INVOICE_ITEM WHERE INVOICE_NO = 1001 AND ITEM_NO = 1"));
                Assert.Equal("7 30.25", Sql("SELECT CONCAT(QUANTITY, ' ', ITEM_PRICE) FROM INVOICE_ITEM WHERE INVOICE_NO = 1001 AND ITEM_NO = 1"));
            }
            finally
            {
                // Restores the row to Blue, 10 and 25.50 whether or not the asserts passed, so
                // that later tests see it unchanged.
                Sql("UPDATE INVOICE_ITEM SET COLOR = 'Blue', QUANTITY = 10, ITEM_PRICE = 25.50 WHERE INVOICE_NO = 1001 AND ITEM_NO = 1");
                form.Dispose();
            }
        }

        [Fact]
        public void MovesBeforeFindDoNothingAndEachItemLoadClosesItsConnection()
        {
            var form = FindAfterMoves<T>();
            // The adapter's select connection must be closed after Find and again after each move
            // reloads the items.
            Assert.Equal(ConnectionState.Closed, Get<SQLBaseDataAdapter>(form, "myAdaptor").SelectCommand.Connection.State);
            Click(form, "cmdNavigate2");
            Assert.Equal("1002", Text(form, "txtInvoiceNo"));
            Assert.Equal(ConnectionState.Closed, Get<SQLBaseDataAdapter>(form, "myAdaptor").SelectCommand.Connection.State);
            form.Dispose();
        }

        [Fact]
        public void SaveWritesTheItemAsLoadedAndNothingForAnAddedRowAlone()
        {
            var form = Show<T>();
            Click(form, "cmdFind");
            var grid = Get<DataGrid>(form, "DataGrid1");
            try
            {
                // Column 1 is changed to 9, yet the check below still finds the row with ITEM_NO =
                // 1 and quantity 7. Save must therefore locate the row by its values as loaded.
                grid[0, 1] = 9;
                grid[0, 5] = 7;
                grid.CurrentCell = new DataGridCell(1, 0);
                Assert.Equal("Records Updated", Message(() => Click(form, "cmdSave")));
                Assert.Equal("7", Sql("SELECT QUANTITY FROM INVOICE_ITEM WHERE INVOICE_NO = 1001 AND ITEM_NO = 1").ToString());
                Click(form, "cmdNavigate2");
                ((DataTable)grid.DataSource).Rows.Add(1002, 4, 13, "Cap", "Red", 1, 9.75m);
                // A row that is only added to the table must not be written. Save shows no
                // message, and invoice 1002 keeps its 3 items.
                Assert.Null(Message(() => Click(form, "cmdSave")));
                Assert.Equal("3", Sql("SELECT COUNT(*) FROM INVOICE_ITEM WHERE INVOICE_NO = 1002").ToString());
            }
            finally
            {
                Sql("UPDATE INVOICE_ITEM SET QUANTITY = 10 WHERE INVOICE_NO = 1001 AND ITEM_NO = 1");
                form.Dispose();
            }
        }

        [Fact]
        public void ClearEmptiesTheBoxesAndHidesTheGrid()
        {
            var form = Show<T>();
            Click(form, "cmdFind");
            Click(form, "cmdClearFields");
            Assert.Equal("", Text(form, "txtInvoiceNo") + Text(form, "txtCompanyName"));
            Assert.False(Get<DataGrid>(form, "DataGrid1").Visible);
            Assert.True(Get<Button>(form, "cmdFind").Enabled);
            form.Dispose();
        }

        [Fact]
        public void CloseDisposesTheForm() => AssertCloseDisposes<T>();
    }
}
