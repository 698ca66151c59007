/*
 * Drives the order history tab end to end through a FormDriver. Each test seeds saved orders with
 * FormDriver.SavedOrder, starts the form and opens one request with OpenOrder, then acts on the
 * history grids. It checks both what the grids show and what reached storage through
 * FormDriver.Lines and FormDriver.Service. Dialog answers are queued with Answer before the action
 * that raises the dialogs, and the texts shown are read back from Messages in the order they
 * appeared. Totals and Amounts keep footer boxes and line amount columns in net, VAT, gross order,
 * so Footer and AmountsOf results line up with the expected arrays.
 */
using System;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace BelneZoTests
{
    /// <summary>The order history tab: viewing orders, editing, transmitting and deleting saved ones.</summary>
    public class HistoryTests
    {
        /// <summary>
        /// Footer box names in net, VAT, gross order, matching the column order in Amounts.
        /// </summary>
        private static readonly string[] Totals = { "Txb_TotalNetAmount_Submitted", "Txb_TotalVat_Submitted", "Txb_TotalGrossAmount_Submitted" };
        private static readonly string[] Amounts = { "NET_AMOUNT", "VAT_AMOUNT", "TOTAL_AMOUNT" };

        /// <summary>
        /// Converts each of the three amount cells with Convert.ToDecimal, so a row compares
        /// against decimal literals such as 30m whatever numeric type the grid cell holds.
        /// </summary>
        private static object[] AmountsOf(DataGridViewRow row)
        {
            return Amounts.Select(c => (object) Convert.ToDecimal(row.Cells[c].Value)).ToArray();
        }

        [Fact]
        public void History_ListsTheOrders_ColouredByStatus_AndShowsTheChosenOrdersLines()
        {
            using (var ui = new FormDriver("alice@example.com"))
            {
                // Seeds request 1002 with a single P-1001 line for account C1001, which already
                // holds request 1001.
                FormDriver.SavedOrder("C1001", 1002, "P-1001");
                ui.Start();
                // An arrow key in the history grid before any account is chosen finds no order to load.
                ui.Raise(ui.Grid("DgvOrderNoSubmit"), "OnKeyUp", new KeyEventArgs(Keys.Down));
                ui.OpenOrder(1, 1002);
                var orders = ui.Grid("DgvOrderNoSubmit");
                // Requests are listed newest first: the seeded 1002 above 1001, the order the
                // later tests show as Invoiced.
                Assert.Equal(new object[] { 1002, 1001 }, orders.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["REQUEST_NO"].Value));
                // Calls the formatting handler by hand for row 1 with the value Invoiced, so the
                // test can read the back colour the handler writes into the style it was given.
                var formatting = new DataGridViewCellFormattingEventArgs(orders.Columns["STATUS"].Index, 1, "Invoiced", typeof(string), new DataGridViewCellStyle());
                ui.Call("DgvOrderNoSubmit_CellFormatting", orders, formatting);
                Assert.Equal(Color.LightGreen, formatting.CellStyle.BackColor);
                // While the not transmitted 1002 is current, both the save and transmit buttons
                // are shown.
                Assert.True(ui.Get<Button>("btnSave_Submit").Visible);
                Assert.True(ui.Get<Button>("btnTransmit_Submit").Visible);

                // Down to the invoiced order: a partly delivered line is valued at the invoiced
                // quantity, a cancelled one at nothing, and the order can no longer be changed.
                ui.MoveTo(orders, 1, "REQUEST_DATE");
                // Releasing Down in the order grid loads the lines of the row moved to, here the
                // invoiced 1001.
                ui.Raise(orders, "OnKeyUp", new KeyEventArgs(Keys.Down));
                var lines = ui.Grid("DgvOrderSubmited").Rows.Cast<DataGridViewRow>().ToArray();
                Assert.Equal(new object[] { 30m, 6m, 36m }, AmountsOf(lines[0]));
                Assert.Equal(new object[] { 0m, 0m, 0m }, AmountsOf(lines[1]));
                // The footer shows two decimals; the cancelled line adds nothing, so the totals
                // equal the first line alone.
                Assert.Equal(new[] { "30.00", "6.00", "36.00" }, ui.Footer(Totals));
                Assert.False(ui.Get<Button>("btnSave_Submit").Visible);
                Assert.False(ui.Get<Button>("btnTransmit_Submit").Visible);
            }
        }

        [Fact]
        public void ASavedOrder_IsEdited_AProductAdded_AQuantityChanged_ALineRemoved_AndSaved()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                // Order 1002 starts with a P-1001 line and a P-1004 line.
                FormDriver.SavedOrder("C2001", 1002, "P-1001", "P-1004");
                ui.Start();
                ui.OpenOrder(0, 1002);
                var box = ui.Get<TextBox>("txtPartNoSubmit");
                // Typed in lower case; Enter on the box then adds the matching P-1003 at one unit,
                // as the stored lines show later.
                ui.Type(box, "p-1003");
                ui.Press(box, Keys.Return);
                var grid = ui.Grid("DgvOrderSubmited");
                // Edit returns whether the grid kept the new value. Three units of P-1001 at 12.50
                // give net 37.50, VAT 7.50 and gross 45.00.
                Assert.True(ui.Edit(grid, 0, "QUANTITY", "3"));
                Assert.Equal(new object[] { 37.5m, 7.5m, 45m }, AmountsOf(grid.Rows[0]));
                // The Yes answers the confirmation raised by clicking the Delete cell of row 1,
                // the P-1004 line.
                ui.Answer(DialogResult.Yes);
                ui.Click(grid, 1, "Delete");
                Assert.Equal(new[] { "COPPER PIPE 15MM", "PIPE CLIP 15MM" }, grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["CATALOG_DESC"].Value));
                // Worked totals: net 37.50 + 4.20 = 41.70, VAT 7.50 + 0.84 = 8.34, gross 45.00 +
                // 5.04 = 50.04, where the added P-1003 line is 4.20 + 0.84.
                Assert.Equal(new[] { "41.70", "8.34", "50.04" }, ui.Footer(Totals));
                // Yes confirms the save and OK dismisses the result message; queued answers are
                // used in the order the dialogs appear.
                ui.Answer(DialogResult.Yes, DialogResult.OK);
                ui.Get<Button>("btnSave_Submit").PerformClick();
                Assert.Equal("Order saved.", ui.Messages.Last());
                // The stored lines match the grid: P-1004 is gone, P-1001 holds quantity 3 at
                // gross 45, and P-1003 is stored at one unit.
                Assert.Equal(new[] { "P-1001 3 45", "P-1003 1 5.04" },
                    FormDriver.Lines("C2001", 1002).Select(l => l["CATALOG_NO"] + " " + l["QUANTITY"] + " " + l["TOTAL_AMOUNT"]));
                // Transmitting right after the save updates the added line, which has no Id yet, instead of adding it again.
                ui.Answer(DialogResult.Yes, DialogResult.OK);
                ui.Get<Button>("btnTransmit_Submit").PerformClick();
                Assert.Equal("Order transmit successful.", ui.Messages.Last());
                Assert.Equal(new[] { "P-1001 Transmitted", "P-1003 Transmitted" },
                    FormDriver.Lines("C2001", 1002).Select(l => l["CATALOG_NO"] + " " + l["STATUS"]));
            }
        }

        [Fact]
        public void HistoryQuantity_RefusesEmptyOrZero_IsCappedByTheStockLimit_AndTakesVatFromTheRoundedNet()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                // Row 0 is P-1003, capped at five units; row 1 is P-1002, priced at 0.333 in the
                // checks below.
                FormDriver.SavedOrder("C2001", 1002, "P-1003", "P-1002");
                ui.Start();
                ui.OpenOrder(0, 1002);
                var grid = ui.Grid("DgvOrderSubmited");
                // Empty, zero and over-limit entries are each refused; of these, only the
                // over-limit one names the limit.
                Assert.False(ui.Edit(grid, 0, "QUANTITY", ""));
                Assert.False(ui.Edit(grid, 0, "QUANTITY", "0"));
                Assert.False(ui.Edit(grid, 0, "QUANTITY", "6"));
                Assert.True(ui.Edit(grid, 0, "QUANTITY", "5"));
                // Mono's grid refuses the empty entry itself, before the form's check sees it.
                Assert.Equal(new[] { "Incorrect Value", "Order quantity is limited to 5." }, ui.Messages);
                Assert.True(ui.Edit(grid, 1, "QUANTITY", "5"));
                var net = Convert.ToDouble(grid.Rows[1].Cells["NET_AMOUNT"].Value);
                var vat = Convert.ToDouble(grid.Rows[1].Cells["VAT_AMOUNT"].Value);
                // Net is 0.333 × 5 rounded to two places. VAT is 20 percent of that rounded net,
                // not of the unrounded product, and the gross total is the plain sum of the two.
                Assert.Equal(Math.Round(0.333 * 5, 2), net);
                Assert.Equal(Math.Round(net * 0.2, 2), vat);
                Assert.Equal(net + vat, Convert.ToDouble(grid.Rows[1].Cells["TOTAL_AMOUNT"].Value));
            }
        }

        [Fact]
        public void OnlyNotTransmittedOrders_CanBeEditedOrDeleted()
        {
            using (var ui = new FormDriver("alice@example.com"))
            {
                ui.Start();
                // Opens request 1001, which is Invoiced, so each change below must be refused.
                ui.OpenOrder(1, 1001);
                var grid = ui.Grid("DgvOrderSubmited");
                // Of the four attempts, only the line and order deletions show a message. The
                // quantity edit and the product added by Enter are refused without one, as the
                // message list and the row counts confirm.
                Assert.False(ui.Edit(grid, 0, "QUANTITY", "1"));
                ui.Click(grid, 0, "Delete");
                ui.Click(ui.Grid("DgvOrderNoSubmit"), 0, "DeleteOrder");
                var box = ui.Get<TextBox>("txtPartNoSubmit");
                ui.Type(box, "P-1001");
                ui.Press(box, Keys.Return);
                Assert.Equal(new[] { "This order has been Invoiced so cannot be deleted.", "This order has been Invoiced so cannot be deleted." }, ui.Messages);
                // The order keeps both of its lines, in the grid and in storage.
                Assert.Equal(2, grid.Rows.Count);
                Assert.Equal(2, FormDriver.Lines("C1001", 1001).Length);
            }
        }

        [Fact]
        public void RemovingTheLastLine_RemovesTheOrder()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                FormDriver.SavedOrder("C2001", 1002, "P-1001");
                ui.Start();
                ui.OpenOrder(0, 1002);
                // Yes confirms removing the one line, made current by clicking its description
                // cell.
                ui.Answer(DialogResult.Yes);
                ui.Click(ui.Grid("DgvOrderSubmited"), 0, "CATALOG_DESC");
                ui.Press(ui.Grid("DgvOrderSubmited"), Keys.Delete);
                // Removing the last line takes the header with it: the account's history list
                // loads empty.
                Assert.Equal(0, FormDriver.Service.LoadOrderSubmit("C2001").Rows.Count);
                Assert.Empty(FormDriver.Lines("C2001", 1002));
            }
        }

        [Fact]
        public void AnUnavailableProductAlreadyBackOrdered_IsRefusedOnTheHistoryTabToo()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                FormDriver.SavedOrder("C2001", 1002, "P-1001");
                ui.Start();
                // Records P-1005 as already back ordered for this account, directly through the
                // service.
                FormDriver.Service.BackOrderInsurt("C2001", "P-1005", "FLUX PASTE 100G", "N", "6", "12", "20", "0");
                ui.OpenOrder(0, 1002);
                var box = ui.Get<TextBox>("txtPartNoSubmit");
                // FLUX matches the unavailable P-1005. The queued Yes answers the dialog raised on
                // Enter, and the add then stops at the existing back order entry, which stays the
                // only one.
                ui.Type(box, "FLUX");
                ui.Answer(DialogResult.Yes);
                ui.Press(box, Keys.Return);
                Assert.Equal("Product already exists in back order list", ui.Messages.Last());
                Assert.Equal(1, FormDriver.Service.BackOrderBind("C2001").Rows.Count);
            }
        }

        [Fact]
        public void ASavedOrder_IsTransmittedFromTheHistory()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                FormDriver.SavedOrder("C2001", 1002, "P-1001");
                FormDriver.SavedOrder("C2001", 1003, "P-1004", "P-1003");
                ui.Start();
                // A refused line ends the transmit as failed, and the order can be transmitted again.
                FormDriver.Service.RefusedPart = "P-1004";
                // Order 1003 contains the refused P-1004, so its transmit fails and its header
                // keeps Not Transmitted.
                ui.OpenOrder(0, 1003);
                ui.Answer(DialogResult.Yes, DialogResult.OK);
                ui.Get<Button>("btnTransmit_Submit").PerformClick();
                Assert.Equal("Order transmit failed.", ui.Messages.Last());
                Assert.Equal("Not Transmitted", FormDriver.Service.LoadOrderSubmit("C2001").Rows[0]["STATUS"]);
                // Clearing RefusedPart lets the next transmit through.
                FormDriver.Service.RefusedPart = null;
                ui.OpenOrder(0, 1002);
                ui.Answer(DialogResult.Yes, DialogResult.OK);
                ui.Get<Button>("btnTransmit_Submit").PerformClick();
                Assert.Equal("Order transmit successful.", ui.Messages.Last());
                // Only 1002 changes status; 1003, listed first as the newer request, keeps Not
                // Transmitted after its failed attempt.
                Assert.Equal(new[] { "1003 Not Transmitted", "1002 Transmitted" },
                    FormDriver.Service.LoadOrderSubmit("C2001").Rows.Cast<DataRow>().Select(r => r["REQUEST_NO"] + " " + r["STATUS"]));
                Assert.Equal("Transmitted", FormDriver.Lines("C2001", 1002).Single()["STATUS"]);
                // The transmitted order, below the top row, stays the current one and can no longer be changed.
                Assert.Equal(1002, ui.Grid("DgvOrderNoSubmit").CurrentRow.Cells["REQUEST_NO"].Value);
                Assert.False(ui.Get<Button>("btnTransmit_Submit").Visible);
            }
        }

        [Fact]
        public void DeletingAWholeOrder_RemovesANotTransmittedOne()
        {
            using (var ui = new FormDriver("alice@example.com"))
            {
                FormDriver.SavedOrder("C1001", 1002, "P-1001", "P-1004");
                ui.Start();
                // The DeleteOrder cell of row 0 removes 1002, the newest order and a not
                // transmitted one, after Yes to confirm and OK on the result.
                ui.OpenOrder(1, 1002);
                ui.Answer(DialogResult.Yes, DialogResult.OK);
                ui.Click(ui.Grid("DgvOrderNoSubmit"), 0, "DeleteOrder");
                Assert.Equal("Order deleted.", ui.Messages.Last());
                Assert.Equal(new object[] { 1001 }, FormDriver.Service.LoadOrderSubmit("C1001").Rows.Cast<DataRow>().Select(r => r["REQUEST_NO"]));
                Assert.Empty(FormDriver.Lines("C1001", 1002));
                // The Delete key makes no status check of its own: the service refuses the invoiced order.
                ui.Answer(DialogResult.Yes, DialogResult.OK);
                // Row 0 is now 1001, the invoiced order.
                ui.MoveTo(ui.Grid("DgvOrderNoSubmit"), 0, "REQUEST_DATE");
                ui.Press(ui.Grid("DgvOrderNoSubmit"), Keys.Delete);
                // The service's refusal shows up as this message, and both lines of 1001 remain
                // stored.
                Assert.Equal("Unbale to delete order", ui.Messages.Last());
                Assert.Equal(2, FormDriver.Lines("C1001", 1001).Length);
            }
        }
    }
}
