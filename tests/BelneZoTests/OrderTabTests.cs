/*
 * Exercises the first tab through FormDriver: choosing an account, the search popup fed by the
 * part number box, building the order grid with its amounts and footer totals, and then saving,
 * transmitting, cancelling, or closing with an order still pending. Each test builds a fresh
 * driver for one login and queues dialog answers with Answer before the action that prompts. It
 * then checks both the grid and what reached storage through FormDriver.Service, FormDriver.Lines
 * or FormDriver.Data. Line amount cells here hold floats, so expectations use f literals, while
 * the footer boxes hold text with two decimals.
 */
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace BelneZoTests
{
    /// <summary>The first tab: choosing an account, searching, building and saving an order.</summary>
    public class OrderTabTests
    {
        /// <summary>
        /// Net, VAT and gross footer boxes, read together by Footer.
        /// </summary>
        private static readonly string[] Totals = { "TxtTotalNetAmount", "TxtTotalVAT", "TxtTotalGrossAmount" };

        [Fact]
        public void ChoosingAnAccount_ShowsItsDetailsAndEnablesSearch()
        {
            using (var ui = new FormDriver("alice@example.com"))
            {
                ui.Start();
                // Part search stays disabled until an account is chosen.
                Assert.False(ui.Get<TextBox>("TxtPartno").Enabled);
                // Entry 2 of the account list is the account whose name, postcode and address are
                // checked next.
                ui.SelectAccount(2);
                Assert.Equal(new[] { "Alice Heating", "AB3 4EF", "2 Mill Lane, Abbeytown" },
                    new[] { "TxbName", "TxbZip", "TxbAddress" }.Select(b => ui.Get<TextBox>(b).Text));
                Assert.True(ui.Get<TextBox>("TxtPartno").Enabled);
            }
        }

        [Fact]
        public void TypingAPartNumber_ListsMatchesInThePopup_UpperCased()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                var box = ui.Get<TextBox>("TxtPartno");
                // Typed text is upper-cased in the box, and the popup lists the products matching
                // it.
                ui.Type(box, "pipe");
                Assert.Equal("PIPE", box.Text);
                var popup = ui.Grid("GrdSearch");
                Assert.True(popup.Visible);
                Assert.Equal(new[] { "COPPER PIPE 15MM", "PIPE CLIP 15MM" },
                    popup.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["Description"].Value));
            }
        }

        [Fact]
        public void AddingAProduct_AddsALineOfOne_WithAmountsAndTotals()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                // AddProduct searches and adds in one step; each new line starts at quantity 1.
                ui.AddProduct("P-1001");
                var line = ui.Grid("GrdMaterialDetail").Rows.Cast<DataGridViewRow>().Single();
                // P-1001 at 12.50 gives net 12.50, VAT 2.50 at 20 percent and gross 15.00; Qty
                // holds an int and the amounts hold floats.
                Assert.Equal(new object[] { 1, 12.5f, 12.5f, 2.5f, 15f },
                    new[] { "Qty", "Price", "NetAmount", "VatAmount", "TotalAmount" }.Select(c => line.Cells[c].Value));
                Assert.Equal(new[] { "12.50", "2.50", "15.00" }, ui.Footer(Totals));
            }
        }

        [Fact]
        public void ChangingTheQuantity_RecomputesTheLineAndTotals()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                ui.AddProduct("P-1001");
                var grid = ui.Grid("GrdMaterialDetail");
                // Three units: 3 × 12.50 = 37.50 net, 7.50 VAT and 45.00 gross, and the footer
                // follows the single line.
                Assert.True(ui.Edit(grid, 0, "Qty", "3"));
                Assert.Equal(new object[] { 37.5f, 7.5f, 45f },
                    new[] { "NetAmount", "VatAmount", "TotalAmount" }.Select(c => grid.Rows[0].Cells[c].Value));
                Assert.Equal(new[] { "37.50", "7.50", "45.00" }, ui.Footer(Totals));
            }
        }

        [Fact]
        public void SavingTheOrder_StoresItNotTransmitted_UnderANewRequestNumber()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                ui.AddProduct("P-1001");
                ui.Answer(DialogResult.Yes, DialogResult.OK);
                // Calls btnSave_Click directly; Yes confirms and OK dismisses the message naming
                // the new request number.
                ui.Call("btnSave_Click", null, null);
                Assert.Equal("Your request number is 1002 for saved order.", ui.Messages.Last());
                // Single proves the save wrote exactly one header for the account.
                var header = FormDriver.Service.LoadOrderSubmit("C2001").Rows.Cast<DataRow>().Single();
                Assert.Equal(new object[] { 1002, "Not Transmitted" }, new[] { header["REQUEST_NO"], header["STATUS"] });
                // The service returns the stored lines of request 1002; the stored total is the
                // gross 15 for one unit.
                var line = FormDriver.Service.DgvOrderNoSubmitCellDoubleClick("C2001", "1002", "").Rows.Cast<DataRow>().Single();
                Assert.Equal(new object[] { "P-1001", 1, 15m, "Not Transmitted" },
                    new[] { line["CATALOG_NO"], line["QUANTITY"], line["TOTAL_AMOUNT"], line["STATUS"] });
                // A successful save empties the order grid.
                Assert.Equal(0, ui.Grid("GrdMaterialDetail").Rows.Count);
            }
        }

        [Fact]
        public void SearchPopup_HidesOnEscTabOrAnEmptyBox_AndDownMovesIntoIt()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                var box = ui.Get<TextBox>("TxtPartno");
                var popup = ui.Grid("GrdSearch");
                ui.Type(box, "P-100");
                // Down from the box moves the selection into the popup's second row.
                ui.Press(box, Keys.Down);
                Assert.Contains(popup.Rows[1].Cells.Cast<DataGridViewCell>(), c => c.Selected);
                ui.Press(box, Keys.Escape);
                Assert.False(popup.Visible);
                // Tab and an emptied box hide the popup just as Escape does; each new P brings it
                // back first.
                ui.Type(box, "P");
                ui.Press(box, Keys.Tab);
                Assert.False(popup.Visible);
                ui.Type(box, "P");
                box.Text = "";
                Assert.False(popup.Visible);
                // The history tab's box hides its popup on Tab too.
                ui.Get<TabControl>("tabControl1").SelectedIndex = 1;
                var historyBox = ui.Get<TextBox>("txtPartNoSubmit");
                ui.Type(historyBox, "P");
                Assert.True(ui.Grid("GrdSearchSubmit").Visible);
                ui.Press(historyBox, Keys.Tab);
                Assert.False(ui.Grid("GrdSearchSubmit").Visible);
            }
        }

        [Fact]
        public void AddingTheSameDescriptionAgain_IsRefused()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                ui.AddProduct("P-1001");
                ui.AddProduct("COPPER PIPE");
                Assert.Equal("Product already added.", ui.Messages.Single());
                Assert.Equal(1, ui.Grid("GrdMaterialDetail").Rows.Count);
            }
        }

        [Fact]
        public void Quantity_TakesDigitsOnly_RefusesEmptyOrZero_IsCappedByTheStockLimit_AndRoundsEachAmount()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                ui.AddProduct("P-1003");
                var grid = ui.Grid("GrdMaterialDetail");
                // Starts an edit so the grid has an editing control to receive key presses. Only
                // digits pass: a letter is marked Handled and dropped.
                grid.BeginEdit(true);
                var letter = new KeyPressEventArgs('a');
                var digit = new KeyPressEventArgs('4');
                ui.Raise(grid.EditingControl, "OnKeyPress", letter);
                ui.Raise(grid.EditingControl, "OnKeyPress", digit);
                Assert.True(letter.Handled);
                Assert.False(digit.Handled);
                // Drops the raw edit before the value-based Edit calls.
                grid.CancelEdit();
                Assert.False(ui.Edit(grid, 0, "Qty", ""));
                Assert.False(ui.Edit(grid, 0, "Qty", "0"));
                Assert.False(ui.Edit(grid, 0, "Qty", "6"));
                Assert.True(ui.Edit(grid, 0, "Qty", "5"));
                // On this tab both empty and zero raise Incorrect Value, and six is refused
                // against the stock limit of five for P-1003.
                Assert.Equal(new[] { "Incorrect Value", "Incorrect Value", "Order quantity is limited to 5." }, ui.Messages);
                Assert.Equal(5, grid.Rows[0].Cells["Qty"].Value);
                ui.AddProduct("P-1002");
                // Worked rounding: P-1002 at 0.333 × 3 = 0.999 rounds to net 1.00, VAT 0.20 and
                // gross 1.20.
                Assert.True(ui.Edit(grid, 1, "Qty", "3"));
                Assert.Equal(new object[] { 1f, 0.2f, 1.2f },
                    new[] { "NetAmount", "VatAmount", "TotalAmount" }.Select(c => grid.Rows[1].Cells[c].Value));
                // Footer: P-1003 at five units gives 21.00 net and 4.20 VAT; adding the P-1002
                // line makes 22.00, 4.40 and 26.40.
                Assert.Equal(new[] { "22.00", "4.40", "26.40" }, ui.Footer(Totals));
            }
        }

        [Fact]
        public void ALine_IsRemovedByTheDeleteColumn_EnterOnIt_OrTheDeleteKey()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                ui.AddProduct("P-1001");
                ui.AddProduct("P-1002");
                ui.AddProduct("P-1004");
                var grid = ui.Grid("GrdMaterialDetail");
                // Three Yes answers, one for each removal prompt, are used in turn by the three
                // ways of removing a line.
                ui.Answer(DialogResult.Yes, DialogResult.Yes, DialogResult.Yes);
                // Clicking the OrderDelete cell of row 0 removes the P-1001 line.
                ui.Click(grid, 0, "OrderDelete");
                Assert.Equal(new[] { "BRASS WASHER", "SOLDER WIRE 500G" }, grid.Rows.Cast<DataGridViewRow>().Select(r => (string) r.Cells["Description"].Value));
                ui.MoveTo(grid, 1, "OrderDelete");
                // Enter while the OrderDelete cell of row 1 is current removes that line.
                ui.Press(grid, Keys.Return);
                ui.MoveTo(grid, 0, "Description");
                // Delete on another cell of the current row removes it too; with the grid empty,
                // the footer shows zeros.
                ui.Press(grid, Keys.Delete);
                Assert.Equal(0, grid.Rows.Count);
                Assert.Equal(new[] { "0.00", "0.00", "0.00" }, ui.Footer(Totals));
            }
        }

        [Fact]
        public void Saving_RefusesAnEmptyOrder_AndWithoutARequestNumberSavesNothing()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                // With no lines, the save stops at this message and asks nothing.
                ui.Get<Button>("BtnSave").PerformClick();
                Assert.Equal("Please add product to order list.", ui.Messages.Single());
                ui.AddProduct("P-1001");
                ui.AddProduct("P-1004");
                ui.AddProduct("P-1003");
                // A refused middle line: the lines before it and the header go, no later line is sent, the order stays.
                FormDriver.Service.RefusedPart = "P-1004";
                ui.Answer(DialogResult.Yes);
                ui.Get<Button>("BtnSave").PerformClick();
                // The confirmation question is recorded among Messages too, and the refused save
                // ends with Order Not Saved.
                Assert.Equal(new[] { "Please add product to order list.", "Do you want to save this order?", "Order Not Saved" }, ui.Messages);
                // No line for the account remains stored after the refusal.
                Assert.Equal(0, FormDriver.Data.Tables["Lines"].Select("CUSTOMER_NO = 'C2001'").Length);
                // With REQUEST_NO removed from the headers table, the save again ends with Order
                // Not Saved and leaves no header for the account. The grid keeps all three lines.
                FormDriver.Data.Tables["Headers"].Columns.Remove("REQUEST_NO");
                ui.Answer(DialogResult.Yes);
                ui.Get<Button>("BtnSave").PerformClick();
                Assert.Equal("Order Not Saved", ui.Messages.Last());
                Assert.Equal(0, FormDriver.Data.Tables["Headers"].Select("CUSTOMER_NO = 'C2001'").Length);
                Assert.Equal(3, ui.Grid("GrdMaterialDetail").Rows.Count);
            }
        }

        [Fact]
        public void TransmittingTheOrder_StoresItTransmitted()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                ui.AddProduct("P-1001");
                ui.Answer(DialogResult.Yes, DialogResult.OK);
                // Transmit stores the order under a new request number and marks both the header
                // and its line Transmitted.
                ui.Get<Button>("BtnTransmit").PerformClick();
                Assert.Equal("Your request number is 1002 for transmitted order.", ui.Messages.Last());
                Assert.Equal("Transmitted", FormDriver.Service.LoadOrderSubmit("C2001").Rows[0]["STATUS"]);
                Assert.Equal("Transmitted", FormDriver.Lines("C2001", 1002).Single()["STATUS"]);
                // OrderStoredPro reports true for the transmitted request 1002.
                Assert.True(FormDriver.Service.OrderStoredPro("1002"));
            }
        }

        [Fact]
        public void Cancelling_AsksTwice_ThenClearsTheOrder()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                ui.AddProduct("P-1001");
                // Cancel asks two questions; a No to the second keeps the line.
                ui.Answer(DialogResult.Yes, DialogResult.No);
                ui.Get<Button>("Btncancel").PerformClick();
                Assert.Equal(1, ui.Grid("GrdMaterialDetail").Rows.Count);
                ui.Answer(DialogResult.Yes, DialogResult.Yes);
                ui.Get<Button>("Btncancel").PerformClick();
                Assert.Equal(new[] { "Do you want to cance?", "Do you want to clear order list?", "Do you want to cance?", "Do you want to clear order list?" }, ui.Messages);
                Assert.Equal(0, ui.Grid("GrdMaterialDetail").Rows.Count);
                // After clearing, the footer boxes are emptied rather than set to 0.00.
                Assert.Equal(new[] { "", "", "" }, ui.Footer(Totals));
            }
        }

        [Fact]
        public void TheLockButton_LocksAndUnlocksBothAccountLists()
        {
            using (var ui = new FormDriver("alice@example.com"))
            {
                ui.Start();
                var lists = new[] { ui.Get<ComboBox>("Cmb_Account"), ui.Get<ComboBox>("cmb_AccountNoSubmited") };
                // Each call toggles both account lists together: the first call disables them and
                // the second enables them again.
                ui.Call("btnFreez_Click", null, null);
                Assert.All(lists, list => Assert.False(list.Enabled));
                ui.Call("btnFreez_Click", null, null);
                Assert.All(lists, list => Assert.True(list.Enabled));
            }
        }

        [Fact]
        public void Closing_WithLinesOffersToSaveThem_WithoutLinesAsksToConfirm()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                // With no lines, closing asks to confirm; a No cancels the close and the form
                // stays visible.
                ui.Answer(DialogResult.No);
                ui.Form.Close();
                Assert.Equal("Do you want to close customer order application?", ui.Messages.Single());
                Assert.True(ui.Form.Visible);
                ui.AddProduct("P-1001");
                // With a pending line, closing offers to save it: Yes saves, OK dismisses the
                // request number message, and the line reaches storage.
                ui.Answer(DialogResult.Yes, DialogResult.OK);
                ui.Form.Close();
                Assert.Equal("Your request number is 1002 for saved order.", ui.Messages.Last());
                Assert.Equal(1, FormDriver.Lines("C2001", 1002).Length);
            }
        }
    }
}
