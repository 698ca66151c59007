using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using BelneZo;
using Xunit;

namespace BelneZoTests
{
    /// <summary>The back-order list: adding unavailable products to it and the back-order dialog.</summary>
    public class BackOrderTests
    {
        [Fact]
        public void BackOrders_OpenTheDialog_OnChoosingTheAccount_OrOnShownWithASingleAccount()
        {
            using (var ui = new FormDriver("alice@example.com"))
            {
                ui.Start();
                Form opened = null;
                // Queued after Start, so the dialog it catches can only come from choosing the
                // account.
                ui.Then(f => { opened = f; f.DialogResult = DialogResult.Cancel; });
                ui.SelectAccount(1);
                Assert.IsType<frmBackOrder>(opened);
            }
            using (var ui = new FormDriver("bob@example.com"))
            {
                // The back order is stored and the handler queued before Start, because for this
                // account the dialog opens while the form is first shown.
                FormDriver.Service.BackOrderInsurt("C2001", "P-1005", "FLUX PASTE 100G", "N", "6", "12", "20", "0");
                Form opened = null;
                ui.Then(f => { opened = f; f.DialogResult = DialogResult.Cancel; });
                ui.Start();
                Assert.IsType<frmBackOrder>(opened);
            }
        }

        [Fact]
        public void AnUnavailableProduct_GoesOnTheBackOrderList_OnceAndUpToTwenty()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                ui.Start();
                ui.Answer(DialogResult.Yes, DialogResult.OK, DialogResult.Yes, DialogResult.OK);
                ui.AddProduct("P-1005");
                ui.AddProduct("P-1005");
                Assert.Equal(new[] { "Do you want to save this product to back order list?", "Product added to back order list.",
                    "Do you want to save this product to back order list?", "Product already exists in back order list." }, ui.Messages);
                // P-1005 plus these 19 fillers (i from 1 to 19) make 20 back orders, the limit.
                for (int i = 1; i < 20; i++)
                    FormDriver.Service.BackOrderInsurt("C2001", "X-" + i, "FILLER " + i, "N", "1", "1", "20", "0");
                ui.Answer(DialogResult.Yes, DialogResult.OK);
                ui.AddProduct("P-1006");
                Assert.Equal("Only 20 products allowed.", ui.Messages.Last());
                Assert.Equal(20, FormDriver.Service.BackOrderBind("C2001").Rows.Count);
                // An unavailable product only goes onto the back-order list, so the order grid
                // stays empty.
                Assert.Equal(0, ui.Grid("GrdMaterialDetail").Rows.Count);
            }
        }

        [Fact]
        public void TheDialog_RefreshesTheList_DeletesTickedRows_AndMovesTickedAvailableProductsIntoTheOrder()
        {
            using (var ui = new FormDriver("alice@example.com"))
            {
                ui.Start();
                object[][] shown = null;
                int ticked = 0, left = -1;
                ui.Then(f =>
                {
                    var grid = ui.Get<DataGridView>("dgvBackOrder", f);
                    shown = grid.Rows.Cast<DataGridViewRow>().Select(r => new[] { r.Cells["CATALOG_DESC"].Value, r.Cells["AVAILABLE"].Value, r.Cells["LIST_PRICE"].Value }).ToArray();
                    // A move that fails on the way hands nothing on to the next one.
                    grid[0, 0].Value = true;
                    FormDriver.Data.Tables["BackOrders"].TableName = "Unreachable";
                    ui.CallOn(f, "btn_MoveOrder_Click", null, null);
                    FormDriver.Data.Tables["Unreachable"].TableName = "BackOrders";
                    ((CheckBox) grid.Controls.Find("checkboxHeader", true)[0]).Checked = true;
                    ticked = grid.Rows.Cast<DataGridViewRow>().Count(r => Convert.ToBoolean(r.Cells[0].Value));
                    ui.CallOn(f, "btn_MoveOrder_Click", null, null);
                    // A move that leaves the dialog open fails the test below instead of hanging it.
                    if (f.DialogResult == DialogResult.None)
                        f.DialogResult = DialogResult.Cancel;
                });
                ui.Answer(DialogResult.Yes, DialogResult.OK, DialogResult.Yes, DialogResult.OK);
                ui.SelectAccount(1);
                // The dialog shows the service's decimal prices, while the order grid holds
                // floats.
                Assert.Equal(new[] { new object[] { "COMPRESSION TEE 22MM", "Y", 3.75m }, new object[] { "FLUX PASTE 100G", "N", 6m } }, shown);
                Assert.Equal(2, ticked);
                // The unavailable product is listed and stays back-ordered; the available one moves into the order.
                Assert.Equal("Product Not Available" + Environment.NewLine + "(1) FLUX PASTE 100G", ui.Messages[3]);
                var line = ui.Grid("GrdMaterialDetail").Rows.Cast<DataGridViewRow>().Single();
                // 4.5 is the 3.75 price plus 0.75, which is 20 percent, for a quantity of 1.
                Assert.Equal(new object[] { "COMPRESSION TEE 22MM", 1, 3.75f, 4.5f },
                    new[] { "Description", "Qty", "Price", "TotalAmount" }.Select(c => line.Cells[c].Value));
                Assert.Equal(new object[] { "P-1005" }, FormDriver.Service.BackOrderBind("C1001").Rows.Cast<DataRow>().Select(r => r["CATALOG_NO"]));

                ui.Then(f =>
                {
                    var grid = ui.Get<DataGridView>("dgvBackOrder", f);
                    grid[0, 0].Value = true;
                    ui.CallOn(f, "btn_Delete_Click", null, null);
                    left = grid.Rows.Count;
                    f.DialogResult = DialogResult.Cancel;
                });
                ui.Answer(DialogResult.Yes, DialogResult.OK);
                // The Then above answers the reopened dialog, and Yes and OK answer the delete
                // confirmation and the "product deleted." message.
                ui.Get<Button>("Btn_BackOrder").PerformClick();
                Assert.Equal("product deleted.", ui.Messages.Last());
                Assert.Equal(0, left);
                Assert.Equal(0, FormDriver.Service.BackOrderBind("C1001").Rows.Count);
                // Deleting from the back-order list leaves the order line added earlier in place.
                Assert.Equal(1, ui.Grid("GrdMaterialDetail").Rows.Count);
            }
        }
    }
}
