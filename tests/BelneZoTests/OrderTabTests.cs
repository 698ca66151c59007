using System.Data;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace BelneZoTests
{
    /// <summary>The first tab: choosing an account, searching, building and saving an order.</summary>
    public class OrderTabTests
    {
        private static readonly string[] Totals = { "TxtTotalNetAmount", "TxtTotalVAT", "TxtTotalGrossAmount" };

        [Fact]
        public void ChoosingAnAccount_ShowsItsDetailsAndEnablesSearch()
        {
            using (var ui = new FormDriver("alice@example.com"))
            {
                ui.Start();
                Assert.False(ui.Get<TextBox>("TxtPartno").Enabled);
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
                ui.AddProduct("P-1001");
                var line = ui.Grid("GrdMaterialDetail").Rows.Cast<DataGridViewRow>().Single();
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
                ui.Call("btnSave_Click", null, null);
                Assert.Equal("Your request number is 1002 for saved order.", ui.Messages.Last());
                var header = FormDriver.Service.LoadOrderSubmit("C2001").Rows.Cast<DataRow>().Single();
                Assert.Equal(new object[] { 1002, "Not Transmitted" }, new[] { header["REQUEST_NO"], header["STATUS"] });
                var line = FormDriver.Service.DgvOrderNoSubmitCellDoubleClick("C2001", "1002", "").Rows.Cast<DataRow>().Single();
                Assert.Equal(new object[] { "P-1001", 1, 15m, "Not Transmitted" },
                    new[] { line["CATALOG_NO"], line["QUANTITY"], line["TOTAL_AMOUNT"], line["STATUS"] });
                Assert.Equal(0, ui.Grid("GrdMaterialDetail").Rows.Count);
            }
        }
    }
}
