/*
 * Runs a two-tab order screen. On the first tab an order is built in an in-memory DataTable bound
 * to GrdMaterialDetail. On the second tab the chosen account's order history is fetched, and
 * orders still "Not Transmitted" can be edited. Every data operation is a synchronous call on the
 * one Service1SoapClient, so handlers show the wait cursor and catch CommunicationException,
 * reporting it only when MyHelperClass.CheckForInternetConnection returns true; all other
 * exceptions are logged through Log.Log.WriteLog. Typing in a part-number box queries
 * SearchProduct and fills a popup grid. Enter or a click copies the chosen row into the order
 * table, computes net, VAT and gross for it, and SetTotal or SetTotalSubmit sums the lines into
 * the footer boxes. Saving or transmitting writes a header and then one web call per line under a
 * request number from OrderNumber; products marked "N" are offered to the back-order list instead.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Reflection;
using System.ServiceModel;
using System.Windows.Forms;
using BelneZo.LiveService; //DO NOT REMOVE OTHERWISE CAN NOT CALL METHODS
using Log;

namespace BelneZo
{
    public partial class FrmCustomerOrders : Form
    {
        /// <summary>
        /// Column index of the history grid's current cell. It is recorded at the end of
        /// LoadSOPGridSubmite and read again in that method's communication-failure handler.
        /// </summary>
        private int SubmitcolumnIndex;
        /// <summary>
        /// One SOAP client serves the whole form. Every call on it blocks the UI thread until the
        /// service answers, which is why handlers switch to the wait cursor around these calls.
        /// </summary>
        private readonly Service1SoapClient WebService = new Service1SoapClient();
        public object PriceGroup;
        /// <summary>
        /// ID cell of the row last clicked in either history grid. It is written by
        /// dgvOrderSubmited_CellClick and DgvOrderNoSubmit_CellClick and read by
        /// dgvOrderSubmited_Delete as the line to delete on the server.
        /// </summary>
        public string SelectDelete;
        public object Wholesale_Retail;

        public object Date;
        public object OrderNo; //OrderNumber
        public string DeleteHeader;
        /// <summary>
        /// Account rows returned by LoadAccount, shared as the data source of both account combos.
        /// Its row count, which includes the "Select Account" row when there are several accounts,
        /// decides whether cmbAccount_SelectedIndexChanged looks for back orders.
        /// </summary>
        public DataTable dtAccountNo;

        /// <summary>
        /// Builds the controls only. The Load handler then fills the account combos and gives the
        /// order grid its empty table.
        /// </summary>
        public FrmCustomerOrders()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Opens the form with an optional table as the order grid's data source. A null table
        /// leaves the grid unbound until Load runs.
        /// </summary>
        public FrmCustomerOrders(DataTable backOrder)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                InitializeComponent();

                // The table is bound as given, so its column names must be the ones the order-grid
                // handlers look up (Qty, Price, Vat, NetAmount and the rest).
                if (backOrder != null)
                    GrdMaterialDetail.DataSource = backOrder;
            }
            catch (Exception ex)
            {
                // A failure is logged and the constructor still returns, leaving a form that may
                // be only partly built.
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        #region Events

        /// <summary>
        /// The order of steps matters. LoadAccount binds the account combos first, which raises
        /// their SelectedIndexChanged handlers; only after that does LoadSOPGrid give
        /// GrdMaterialDetail the empty twelve-column table that later handlers cast and add to.
        /// </summary>
        private void FrmCustomerOrders_Load(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                // Binding the combos here selects their first row, so the account handlers already
                // run during Load. With several accounts that first row is the "Select Account"
                // row; with only one account it is the real account.
                LoadAccount();
                LoadSOPGrid();
                // Focus has no effect while the form is not yet visible. Select makes the combo
                // the active control, so it has the focus once the form appears.
                Cmb_Account.Focus();
                Cmb_Account.Select();
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Saves the order on the first tab with status "Not Transmitted". "Saved" is passed only
        /// as the word used in SaveMailnTab's messages.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                // AllowUserToAddRows is off in the designer, so Rows.Count counts only real order
                // lines, and zero means nothing has been added yet.
                if (GrdMaterialDetail.Rows.Count > 0)
                {
                    DialogResult result = MessageBox.Show("Do you want to save this order?", "Customer Order",
                        MessageBoxButtons.YesNo);
                    if (result == DialogResult.Yes)
                        SaveMailnTab("Not Transmitted", "Saved");
                    // Returning from inside the try still runs the finally block, so the cursor is
                    // reset on this path too.
                    if (result == DialogResult.No)
                        return;
                }
                else
                {
                    MessageBox.Show("Please add product to order list.", "Customer Order");
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Transmits the order on the first tab. Because the message word is "Transmitted",
        /// SaveMailnTab also calls OrderStoredPro once all lines are written.
        /// </summary>
        private void btnTransmit_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                if (GrdMaterialDetail.Rows.Count > 0)
                {
                    var result = MessageBox.Show("Do you want to transmit this order?", "Customer Order",
                        MessageBoxButtons.YesNo);
                    if (result == DialogResult.Yes)
                    {
                        // The same string is both the status stored with the header and lines and
                        // the word shown in the result messages.
                        SaveMailnTab("Transmitted", "Transmitted");
                    }
                    else if (result == DialogResult.No)
                    {
                        return;
                    }
                }
                else
                {
                    MessageBox.Show("Please add product to order list.", "Customer Order");
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Asks two questions: whether to cancel at all, and then whether to clear the order list.
        /// </summary>
        private void btncancel_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                if (GrdMaterialDetail.Rows.Count > 0)
                {
                    DialogResult result = MessageBox.Show("Do you want to cance?", "Customer Order",
                        MessageBoxButtons.YesNo);
                    if (result == DialogResult.Yes)
                    {
                        // The clearing question puts its default on the second button (No), so
                        // pressing Enter answers No.
                        DialogResult res = MessageBox.Show("Do you want to clear order list?", "Customer Order",
                            MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2);
                        if (res == DialogResult.Yes)
                        {
                            GrdMaterialDetail.DataSource = null;
                            // LoadSOPGrid itself sets the grid source to null and binds a freshly
                            // built empty order table.
                            LoadSOPGrid();
                            MainTabclearText();
                        }
                    }
                    if (result == DialogResult.No)
                        return;
                }
                else
                {
                    MessageBox.Show("No product available", "Customer Order");
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Opens the back-order dialog for the selected account on request, the same dialog that
        /// account selection opens when back orders exist.
        /// </summary>
        private void btn_BackOrder_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                btnBackorderFun();
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Transmits an order that was saved earlier, from the history tab. It first sets the
        /// header status through UpSubmitStatus. It then re-sends every line still "Not
        /// Transmitted" with the new status, runs OrderStoredPro for the request, reloads the
        /// history and selects the same request again.
        /// </summary>
        private void btnTransmit_Submit_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                // This counts the lines of the selected order in the detail grid; the request
                // number and ID come from the current row of the header grid above it.
                if (DgvOrderSubmited.Rows.Count > 0)
                {
                    var result = MessageBox.Show("Do you want to transmit this order?", "Customer Order",
                        MessageBoxButtons.YesNo);
                    if (result == DialogResult.Yes)
                    {
                        Cursor.Current = Cursors.WaitCursor;
                        // The loop stops at the first line that fails, so after it isSaved is
                        // true only when every "Not Transmitted" line was sent.
                        var isSaved = false;
                        const string TransmittedStatus = "Transmitted";
                        // The header status is changed first. If UpSubmitStatus returns false, no
                        // line is sent and "Order Transmit Failed." is shown. A failed line sets
                        // it back to "Not Transmitted", so the order can be transmitted again.
                        bool statusUpdated = WebService.UpSubmitStatus(
                            Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value),
                            cmb_AccountNoSubmited.Text,
                            Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["ID"].Value), TransmittedStatus);
                        if (statusUpdated)
                        {
                            // Only lines whose STATUS is still "Not Transmitted" are re-sent;
                            // lines with any other status are skipped.
                            for (int j = 0; j < DgvOrderSubmited.Rows.Count; j++)
                            {
                                if (DgvOrderSubmited.Rows[j].Cells["STATUS"].Value.ToString() == "Not Transmitted")
                                {
                                    // Each line goes out with its own price, VAT and amounts plus
                                    // the three footer totals of the whole order. Every line
                                    // record therefore carries the same order totals, taken from
                                    // the text boxes that SetTotalSubmit keeps up to date.
                                    isSaved = WebService.SaveSubmitSelUpIn(cmb_AccountNoSubmited.Text,
                                        Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value),
                                        Convert.ToString(DgvOrderSubmited.Rows[j].Cells["AVAILABLE"].Value),
                                        Convert.ToString(DgvOrderSubmited.Rows[j].Cells["CATALOG_NO"].Value),
                                        Convert.ToString(DgvOrderSubmited.Rows[j].Cells["CATALOG_DESC"].Value),
                                        Convert.ToString(DgvOrderSubmited.Rows[j].Cells["ID"].Value),
                                        Convert.ToString(DgvOrderSubmited.Rows[j].Cells["QUANTITY"].Value),
                                        Convert.ToString(DgvOrderSubmited.Rows[j].Cells["LIST_PRICE"].Value),
                                        Convert.ToString(DgvOrderSubmited.Rows[j].Cells["NET_AMOUNT"].Value),
                                        Convert.ToString(DgvOrderSubmited.Rows[j].Cells["Vat"].Value),
                                        Convert.ToString(DgvOrderSubmited.Rows[j].Cells["Vat_Amount"].Value),
                                        Convert.ToString(DgvOrderSubmited.Rows[j].Cells["Total_Amount"].Value),
                                        Txb_TotalNetAmount_Submitted.Text,
                                        Txb_TotalVat_Submitted.Text,
                                        Txb_TotalGrossAmount_Submitted.Text, TransmittedStatus,
                                        Convert.ToString(DgvOrderSubmited.Rows[j].Cells["STOCK_LIMIT"].Value));
                                    if (!isSaved)
                                    {
                                        MessageBox.Show("Order transmit failed.", "Customer Order");
                                        WebService.UpSubmitStatus(
                                            Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value),
                                            cmb_AccountNoSubmited.Text,
                                            Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["ID"].Value), "Not Transmitted");
                                        break;
                                    }
                                }
                            }
                            if (isSaved)
                            {
                                // OrderStoredPro is called once for the request, after its lines
                                // have been written with the new status.
                                WebService.OrderStoredPro(
                                    Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value));
                                // The request number is captured before LoadOrder rebinds the
                                // history grid, because after the rebind CurrentRow refers to a
                                // row of the new binding.
                                string OrderNo =
                                    Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value);
                                MessageBox.Show("Order transmit successful.", "Customer Order");
                                LoadOrder();
                                // Searches the reloaded history for the row with the same request
                                // number, so the order just transmitted becomes the current row.
                                int rowIndx = -1;
                                foreach (DataGridViewRow row in DgvOrderNoSubmit.Rows)
                                {
                                    if (row.Cells["REQUEST_NO"].Value.ToString().Equals(OrderNo))
                                    {
                                        rowIndx = row.Index;
                                        break;
                                    }
                                }
                                DgvOrderNoSubmit.CurrentCell = DgvOrderNoSubmit.Rows[rowIndx].Cells["REQUEST_NO"];
                                DgvOrderNoSubmit.ClearSelection();
                                DgvOrderNoSubmit.Rows[rowIndx].Selected = true;
                                // LoadSOPGridSubmite shows the Save and Transmit buttons only
                                // while the current history row is "Not Transmitted", so reloading
                                // the lines updates those buttons.
                                LoadSOPGridSubmite(OrderNo);
                            }
                        }
                        else
                        {
                            MessageBox.Show("Order Transmit Failed.", "Customer Order");
                        }
                    }
                    if (result == DialogResult.No)
                        return;
                }
                else
                {
                    MessageBox.Show("Please add product to order list.", "Customer Order", MessageBoxButtons.OK,
                        MessageBoxIcon.Warning);
                }
            }
            catch (CommunicationException communicationEx)
            {
                // A WCF failure is shown and logged only when
                // MyHelperClass.CheckForInternetConnection returns true. When it returns false,
                // the exception ends here with no message and no log entry; the other handlers in
                // this form follow the same pattern.
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("btnTransmit_Submit_Click:CommunicationException " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Saves edits to a history order without transmitting it. Unlike the transmit path it
        /// changes no header status, calls no OrderStoredPro and does not reload the grids.
        /// </summary>
        private void btnSave_OrderSubmit_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                if (DgvOrderSubmited.Rows.Count > 0)
                {
                    DialogResult result = MessageBox.Show("Do you want to save this order?", "Customer Order",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                    if (result == DialogResult.Yes)
                    {
                        var isSaved = false;
                        const string NotTransmittedStatus = "Not Transmitted";
                        for (int j = 0; j < DgvOrderSubmited.Rows.Count; j++)
                        {
                            // Only editable lines are re-sent, each with the status "Not
                            // Transmitted" and with the current footer totals.
                            if (DgvOrderSubmited.Rows[j].Cells["STATUS"].Value.ToString() == "Not Transmitted")
                            {
                                isSaved = WebService.SaveSubmitSelUpIn(cmb_AccountNoSubmited.Text,
                                    Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value),
                                    Convert.ToString(DgvOrderSubmited.Rows[j].Cells["AVAILABLE"].Value),
                                    Convert.ToString(DgvOrderSubmited.Rows[j].Cells["CATALOG_NO"].Value),
                                    Convert.ToString(DgvOrderSubmited.Rows[j].Cells["CATALOG_DESC"].Value),
                                    Convert.ToString(DgvOrderSubmited.Rows[j].Cells["ID"].Value),
                                    Convert.ToString(DgvOrderSubmited.Rows[j].Cells["QUANTITY"].Value),
                                    Convert.ToString(DgvOrderSubmited.Rows[j].Cells["LIST_PRICE"].Value),
                                    Convert.ToString(DgvOrderSubmited.Rows[j].Cells["NET_AMOUNT"].Value),
                                    Convert.ToString(DgvOrderSubmited.Rows[j].Cells["Vat"].Value),
                                    Convert.ToString(DgvOrderSubmited.Rows[j].Cells["Vat_Amount"].Value),
                                    Convert.ToString(DgvOrderSubmited.Rows[j].Cells["Total_Amount"].Value),
                                    Txb_TotalNetAmount_Submitted.Text,
                                    Txb_TotalVat_Submitted.Text,
                                    Txb_TotalGrossAmount_Submitted.Text, NotTransmittedStatus,
                                    Convert.ToString(DgvOrderSubmited.Rows[j].Cells["STOCK_LIMIT"].Value));
                                if (!isSaved)
                                {
                                    MessageBox.Show("Order not saved.", "Customer Order", MessageBoxButtons.OK,
                                        MessageBoxIcon.Asterisk);
                                }
                            }
                        }
                        // As in the transmit path, this success message depends on the last line
                        // sent, not on every line.
                        if (isSaved)
                        {
                            MessageBox.Show("Order saved.", "Customer Order");
                        }
                    }
                    if (result == DialogResult.No)
                        return;
                }
                else
                {
                    MessageBox.Show("Please add product to order list.", "Customer Order");
                }
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("btnSave_OrderSubmit_Click:CommunicationException " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Runs for every selection change, including the one raised when LoadAccount binds the
        /// combo. Both combos are bound to the same table, so they share the form's
        /// CurrencyManager; picking an account on either tab moves the other combo and raises its
        /// handler too.
        /// </summary>
        private void cmbAccount_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                // The "Select Account" row is recognised either by the value "0" or by its display
                // text. In that case searching is switched off and the first-tab totals are
                // cleared.
                if (Cmb_Account.SelectedValue.ToString() == "0" || (Cmb_Account.Text == "Select Account"))
                {
                    TxtPartno.Enabled = false;
                    Btn_BackOrder.Visible = false;
                    // MainTabclearText empties only the three total boxes on the first tab.
                    MainTabclearText();
                }
                else
                {
                    TxtPartno.Enabled = true;
                    // The history tab's search box is enabled here as well, because the two combos
                    // always show the same account.
                    txtPartNoSubmit.Enabled = true;
                    Btn_BackOrder.Visible = true;
                    var retRow = Cmb_Account.SelectedValue.ToString();
                    // DETAIL is a '~'-separated string whose fields 1 to 3 are name, post code and
                    // address. For "A~B~C~D", name is B, post code is C and address is D, and
                    // field 0 is not used here.
                    var values = retRow.Split('~');
                    TxbName.Text = values[1];
                    TxbZip.Text = values[2];
                    TxbAddress.Text = values[3];

                    // Back orders are checked here only when the list has several accounts, which
                    // is when it also has the "Select Account" row. With a single account this
                    // check is left to the Shown handler, which runs after Load has given the
                    // order grid its table.
                    if (dtAccountNo.Rows.Count > 1)
                    {
                        // Any row returned for the account opens the back-order dialog at once, so
                        // the user can move those products into the order.
                        DataTable checkBackOrder = WebService.BackOrderBind(Cmb_Account.Text);
                        if (checkBackOrder.Rows.Count > 0)
                        {
                            btnBackorderFun();
                        }
                    }
                }
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("cmbAccount_SelectedIndexChanged:CommunicationException: " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Resets the history tab for the newly chosen account: both grids are unbound and the
        /// footer totals cleared before anything is loaded.
        /// </summary>
        private void cmbAccountSubmited_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                if (cmb_AccountNoSubmited.SelectedValue.ToString() == "0" ||
                    (cmb_AccountNoSubmited.Text == "Select Account"))
                {
                    txtPartNoSubmit.Enabled = false;

                    DgvOrderNoSubmit.DataSource = null;
                    DgvOrderSubmited.DataSource = null;
                    Btn_BackOrder.Visible = false;
                    txbNameSubmited.Text = "";
                    txbZipSubmite.Text = "";
                    txbAddressSubmit.Text = "";
                    // amountclean clears the history tab's three footer totals.
                    amountclean();
                }
                else
                {
                    DgvOrderNoSubmit.DataSource = null;
                    DgvOrderSubmited.DataSource = null;
                    amountclean();
                    TxtPartno.Enabled = true;
                    string retRow = cmb_AccountNoSubmited.SelectedValue.ToString();
                    string[] values = retRow.Split('~');
                    txbNameSubmited.Text = values[1];
                    txbZipSubmite.Text = values[2];
                    txbAddressSubmit.Text = values[3];
                    Btn_BackOrder.Visible = true;
                    // LoadOrder looks up history by this combo's display text, which is the
                    // account number.
                    LoadOrder();
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Enter on the delete-image column asks to remove the line; Enter on any other column
        /// sends focus back to the search box. The Delete key asks to remove the current line
        /// whichever column is current.
        /// </summary>
        private void GrdMaterialDetail_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                if (e.KeyData == Keys.Return)
                {
                    if (GrdMaterialDetail.Columns[GrdMaterialDetail.CurrentCell.ColumnIndex].Name == "OrderDelete")
                    {
                        DialogResult result = MessageBox.Show("Do you want to delete this Product?", "Customer Order",
                            MessageBoxButtons.YesNo);
                        if (result == DialogResult.Yes)
                        {
                            // Removing a row of the bound grid deletes the matching DataRow, so
                            // the Compute sums in SetTotal no longer include it.
                            ((DataTable) GrdMaterialDetail.DataSource).Rows.RemoveAt(GrdMaterialDetail.CurrentRow.Index);
                            SetTotal();
                        }
                    }
                    else
                    {
                        TxtPartno.Focus();
                    }
                }
                if (e.KeyData == Keys.Delete)
                {
                    DialogResult result = MessageBox.Show("Do you want to delete this Product?", "Customer Order",
                        MessageBoxButtons.YesNo);
                    if (result == DialogResult.Yes)
                    {
                        ((DataTable) GrdMaterialDetail.DataSource).Rows.RemoveAt(GrdMaterialDetail.CurrentRow.Index);
                        SetTotal();
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Recomputes a line when its quantity changes. Net is price × quantity, VAT is net × rate
        /// / 100, and each is rounded to two places separately. For example, price 12.50, quantity
        /// 3 and VAT 20 give net 37.50, VAT 7.50 and total 45.00.
        /// </summary>
        private void GrdMaterialDetail_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                // Writing the amount cells below raises this event again, but for those columns
                // the name test fails, so nothing is computed twice.
                if (GrdMaterialDetail.Columns[e.ColumnIndex].Name == "Qty")
                {
                    var netAmount = Convert.ToDouble(GrdMaterialDetail.Rows[e.RowIndex].Cells["Price"].Value) *
                                    Convert.ToDouble(
                                        GrdMaterialDetail.Rows[e.RowIndex].Cells["Qty"].Value);
                    var vatAmount =
                        netAmount * (Convert.ToDouble(GrdMaterialDetail.Rows[e.RowIndex].Cells["Vat"].Value) /
                                     100);
                    GrdMaterialDetail.Rows[e.RowIndex].Cells["VatAmount"].Value = Math.Round(vatAmount, 2);
                    GrdMaterialDetail.Rows[e.RowIndex].Cells["NetAmount"].Value = Math.Round(netAmount, 2);
                    // The total is rounded from the unrounded net plus VAT. Price 0.333 × 3 =
                    // 0.999 gives net 1.00; VAT 20% gives 0.1998, shown as 0.20; the total of
                    // 1.1988 is shown as 1.20.
                    GrdMaterialDetail.Rows[e.RowIndex].Cells["TotalAmount"].Value =
                        Math.Round(netAmount + vatAmount, 2);
                    SetTotal();
                    // Focus goes back to the search box so the next product can be typed straight
                    // away.
                    TxtPartno.Focus();
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// The grid is not read-only, so this handler is what limits editing: any cell outside Qty
        /// has its edit cancelled before an editor opens.
        /// </summary>
        private void GrdMaterialDetail_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            try
            {
                if (GrdMaterialDetail.Columns[e.ColumnIndex].Name == "Qty")
                    e.Cancel = false;
                else
                    e.Cancel = true;
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// A lower-case letter is replaced by its upper-case form at the caret (or over the
        /// selection), and the original key is marked handled so it is not inserted as well.
        /// </summary>
        private void txtPartno_KeyPress(object sender, KeyPressEventArgs e)
        {
            try
            {
                if (char.IsLower(e.KeyChar))
                {
                    TxtPartno.SelectedText = char.ToUpper(e.KeyChar).ToString();
                    e.Handled = true;
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Keyboard navigation between the search box and its popup. Down moves focus into the
        /// popup and selects the next row, Up only moves focus, Enter adds a product or edits
        /// quantity, and Escape clears the search.
        /// </summary>
        private void txtPartno_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                if (e.KeyCode == Keys.Down)
                {
                    if (GrdSearch != null)
                    {
                        GrdSearch.Focus();
                        selectDownRow();
                    }
                }
                else if (e.KeyCode == Keys.Up)
                {
                    if (GrdSearch != null)
                    {
                        GrdSearch.Focus();
                    }
                }
                else if (e.KeyCode == Keys.Return)
                {
                    // With search text present, AddDatainGrid takes the popup's current row, which
                    // is its first row unless the user has moved. With an empty box, Enter instead
                    // opens the quantity of the last order line for editing.
                    if (TxtPartno.Text.Trim() != "")
                    {
                        AddDatainGrid();
                    }
                    else
                    {
                        GrdMaterialDetail.CurrentCell = GrdMaterialDetail["Qty", GrdMaterialDetail.RowCount - 1];
                        GrdMaterialDetail.BeginEdit(true);
                    }
                    // The popup is emptied and hidden after either Enter path, so a later add
                    // cannot pick up a stale search row.
                    GrdSearch.DataSource = null;
                    GrdSearch.Visible = false;
                    panel4.Visible = false;
                }
                else if (e.KeyCode == Keys.Escape)
                {
                    // Clearing the text raises txtPartno_TextChanged with an empty box, and that
                    // handler hides the popup.
                    TxtPartno.Text = "";
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        private void txtPartno_PreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
        {
            try
            {
                // Tab moves focus away from the box, so the popup is emptied and hidden here,
                // before the focus change.
                if (e.KeyData == Keys.Tab)
                {
                    GrdSearch.DataSource = null;
                    GrdSearch.Visible = false;
                    panel4.Visible = false;
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Same key handling as txtPartno_KeyDown, applied to the history tab's search box, its
        /// popup GrdSearchSubmit and the lines grid DgvOrderSubmited.
        /// </summary>
        private void txtPartNoSubmit_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                if (e.KeyCode == Keys.Down)
                {
                    if (GrdSearchSubmit != null)
                    {
                        GrdSearchSubmit.Focus();
                        selectDownRowsubmit();
                    }
                }
                else if (e.KeyCode == Keys.Up)
                {
                    if (GrdSearchSubmit != null)
                    {
                        GrdSearchSubmit.Focus();
                    }
                }
                else if (e.KeyCode == Keys.Return)
                {
                    if (txtPartNoSubmit.Text.Trim() != "")
                    {
                        AddDatainGridSubmit();
                    }
                    else
                    {
                        // An empty box with Enter opens the QUANTITY cell of the last line of the
                        // loaded order for editing.
                        DgvOrderSubmited.CurrentCell = DgvOrderSubmited["QUANTITY", DgvOrderSubmited.RowCount - 1];
                        DgvOrderSubmited.BeginEdit(true);
                    }
                    GrdSearchSubmit.DataSource = null;
                    GrdSearchSubmit.Visible = false;
                    panel7.Visible = false;
                }
                else if (e.KeyCode == Keys.Escape)
                {
                    txtPartNoSubmit.Text = "";
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        private void txtPartNoSubmit_KeyPress(object sender, KeyPressEventArgs e)
        {
            try
            {
                if (char.IsLower(e.KeyChar))
                {
                    txtPartNoSubmit.SelectedText = char.ToUpper(e.KeyChar).ToString();
                    e.Handled = true;
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        private void txtPartNoSubmit_PreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
        {
            try
            {
                if (e.KeyData == Keys.Tab)
                {
                    GrdSearchSubmit.DataSource = null;
                    GrdSearchSubmit.Visible = false;
                    panel7.Visible = false;
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Tints the box while it has focus; txtPartno_Leave puts back the colour set in the
        /// designer.
        /// </summary>
        private void txtPartno_Enter(object sender, EventArgs e)
        {
            try
            {
                TxtPartno.BackColor = SystemColors.GradientActiveCaption;
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        private void txtPartno_Leave(object sender, EventArgs e)
        {
            try
            {
                TxtPartno.BackColor = SystemColors.GradientInactiveCaption;
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        private void txtPartNoSubmit_Enter(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                txtPartNoSubmit.BackColor = SystemColors.GradientInactiveCaption;
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        private void txtPartNoSubmit_Leave(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                txtPartNoSubmit.BackColor = SystemColors.GradientActiveCaption;
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Each change of the text sends a SearchProduct request for the selected account and the
        /// text typed so far. The result is bound to the popup grid, which opens under the box.
        /// </summary>
        private void txtPartno_TextChanged(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                if (TxtPartno.Text.Trim() != "")
                {
                    DataTable dtpro = WebService.SearchProduct(Cmb_Account.Text, TxtPartno.Text);
                    GrdSearch.Visible = true;
                    panel4.Visible = true;
                    GrdSearch.DataSource = dtpro;
                    // Part_No stays in the popup's data so AddDatainGrid can read it, but is
                    // hidden from view.
                    GrdSearch.Columns["Part_No"].Visible = false;
                    // The popup is sized to fit the three visible columns, whose widths come from
                    // the AllCells autosize. Widths 200 + 60 + 80 = 340 exceed 320, so the panel
                    // becomes 343 wide; 150 + 50 + 70 = 270 does not, so it gets the fixed 350.
                    if ((GrdSearch.Columns["Description"].Width + GrdSearch.Columns["Availiable"].Width +
                         GrdSearch.Columns["Price"].Width) > 320)
                    {
                        panel4.Width = GrdSearch.Columns["Description"].Width +
                                       GrdSearch.Columns["Availiable"].Width +
                                       GrdSearch.Columns["Price"].Width + 3;
                    }
                    else
                    {
                        panel4.Width = 350;
                    }
                    panel4.Height = 200;
                }
                else
                {
                    // An empty box unbinds and hides the popup instead of querying the service.
                    GrdSearch.DataSource = null;
                    GrdSearch.Visible = false;
                    panel4.Visible = false;
                }
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("txtPartno_TextChanged:CommunicationException: " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);

                    // On a failed search the popup is hidden, so results from an earlier search
                    // are not left on screen.
                    GrdSearch.DataSource = null;
                    GrdSearch.Visible = false;
                    panel4.Visible = false;
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);

                GrdSearch.DataSource = null;
                GrdSearch.Visible = false;
                panel4.Visible = false;
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// History-tab version of the product search. It queries SearchProduct for the history
        /// account and also hides OuterSize, Vat and StockLimit in its popup.
        /// </summary>
        private void txtPartNoSubmit_TextChanged(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                if (txtPartNoSubmit.Text.Trim() != "")
                {
                    DataTable dtpro = WebService.SearchProduct(cmb_AccountNoSubmited.Text,
                        txtPartNoSubmit.Text);
                    GrdSearchSubmit.Visible = true;
                    panel7.Visible = true;
                    GrdSearchSubmit.DataSource = dtpro;
                    GrdSearchSubmit.Columns["Part_No"].Visible = false;
                    GrdSearchSubmit.Columns["OuterSize"].Visible = false;
                    GrdSearchSubmit.Columns["Vat"].Visible = false;
                    GrdSearchSubmit.Columns["StockLimit"].Visible = false;
                    if ((GrdSearchSubmit.Columns["Description"].Width + GrdSearchSubmit.Columns["Availiable"].Width +
                         GrdSearchSubmit.Columns["Price"].Width) > 320)
                    {
                        panel7.Width = GrdSearchSubmit.Columns["Description"].Width +
                                       GrdSearchSubmit.Columns["Availiable"].Width +
                                       GrdSearchSubmit.Columns["Price"].Width + 3;
                    }
                    else
                    {
                        panel7.Width = 350;
                    }
                    panel7.Height = 200;
                }
                else
                {
                    GrdSearchSubmit.DataSource = null;
                    GrdSearchSubmit.Visible = false;
                    panel7.Visible = false;
                }
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("txtPartNoSubmit_TextChanged:CommunicationException: " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);

                    GrdSearchSubmit.DataSource = null;
                    GrdSearchSubmit.Visible = false;
                    panel7.Visible = false;
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);

                GrdSearchSubmit.DataSource = null;
                GrdSearchSubmit.Visible = false;
                panel7.Visible = false;
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Enter on the popup adds its current row to the order. Any key other than Enter, Up and
        /// Down sends focus back to TxtPartno, so typing carries on in the search box.
        /// </summary>
        private void GrdSearch_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                if (e.KeyCode == Keys.Return)
                {
                    AddDatainGrid();
                    GrdSearch.DataSource = null;
                    GrdSearch.Visible = false;
                    panel4.Visible = false;
                }
                else if (e.KeyCode == Keys.Down)
                {
                    if (GrdSearch != null)
                    {
                        GrdSearch.Focus();
                    }
                }
                else if (e.KeyCode == Keys.Up)
                {
                    if (GrdSearch != null)
                    {
                        GrdSearch.Focus();
                    }
                }
                else
                {
                    TxtPartno.Focus();
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// By the time the double click arrives, the first click has already made the clicked row
        /// current, so AddDatainGrid adds that row.
        /// </summary>
        private void GrdSearch_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                AddDatainGrid();
                GrdSearch.DataSource = null;
                GrdSearch.Visible = false;
                panel4.Visible = false;
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Lets an edit start only on lines whose STATUS is "Not Transmitted". The column-name test
        /// compares the QUANTITY column's name with itself, so once that column exists it is always
        /// true; which columns can be edited then depends on the ReadOnly flags set in
        /// LoadSOPGridSubmite.
        /// </summary>
        private void dgvOrderSubmited_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            try
            {
                if ((DgvOrderSubmited.Columns["QUANTITY"].Name == "QUANTITY") &&
                    (DgvOrderSubmited.Rows[e.RowIndex].Cells["STATUS"].FormattedValue.ToString() == "Not Transmitted"))
                    e.Cancel = false;
                else
                    e.Cancel = true;
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Checks a QUANTITY entry before it is committed. An empty value or "0" is refused: the
        /// editor stays open and the old value is written back. A positive STOCK_LIMIT caps the
        /// quantity, and a limit of 0 means no cap.
        /// </summary>
        private void dgvOrderSubmited_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            try
            {
                DgvOrderSubmited.Rows[e.RowIndex].ErrorText = String.Empty;

                string colName = DgvOrderSubmited.Columns[e.ColumnIndex].Name;
                if (colName.Equals("QUANTITY"))
                {
                    if ((string.IsNullOrEmpty(e.FormattedValue.ToString()) || (e.FormattedValue.ToString() == "0")))
                    {
                        DgvOrderSubmited.Rows[e.RowIndex].ErrorText = "Incorrect value.";
                        // Setting Cancel keeps focus in the cell editor until a valid quantity is
                        // entered.
                        e.Cancel = true;
                        object cellValue = DgvOrderSubmited[e.ColumnIndex, e.RowIndex].Value;
                        MessageBox.Show("Incorrect Value");
                        DgvOrderSubmited.Rows[e.RowIndex].Cells["QUANTITY"].Value = cellValue;
                    }
                    else
                    {
                        // For example, with STOCK_LIMIT 5, typing 8 shows "Order quantity is
                        // limited to 5." and keeps the editor open, while typing 5 is accepted.
                        if (Convert.ToInt32(DgvOrderSubmited.CurrentRow.Cells["STOCK_LIMIT"].Value) > 0)
                        {
                            if (Convert.ToInt32(e.FormattedValue) >
                                Convert.ToInt32(DgvOrderSubmited.CurrentRow.Cells["STOCK_LIMIT"].Value))
                            {
                                MessageBox.Show(
                                    "Order quantity is limited to " +
                                    Convert.ToString(DgvOrderSubmited.CurrentRow.Cells["STOCK_LIMIT"].Value) + ".");
                                e.Cancel = true;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Recomputes the edited line after an edit ends, but only when both the quantity and the
        /// price differ from "0".
        /// </summary>
        private void dgvOrderSubmited_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                // The non-short-circuit & evaluates both comparisons every time.
                if ((DgvOrderSubmited.CurrentRow.Cells["QUANTITY"].Value.ToString() != "0") &
                    (DgvOrderSubmited.CurrentRow.Cells["LIST_PRICE"].Value.ToString() != "0"))
                {
                    string quantity = DgvOrderSubmited.CurrentRow.Cells["QUANTITY"].Value.ToString();
                    string listprice = DgvOrderSubmited.CurrentRow.Cells["LIST_PRICE"].Value.ToString();
                    // Unlike the first tab, VAT here is taken from the already rounded net.
                    // Quantity 4 at 2.335 gives net 9.34; at 20% VAT that is 1.868, rounded to
                    // 1.87; the total is 11.21.
                    DgvOrderSubmited.CurrentRow.Cells["NET_AMOUNT"].Value =
                        Math.Round((Convert.ToDouble(quantity) * Convert.ToDouble(listprice)), 2);
                    // Column names are matched without regard to case, so "VAT_AMOUNT" and "VAT"
                    // find the same columns that other code reaches as "Vat_Amount" and "Vat".
                    DgvOrderSubmited.CurrentRow.Cells["VAT_AMOUNT"].Value =
                        Math.Round(
                            (Convert.ToDouble(DgvOrderSubmited.CurrentRow.Cells["NET_AMOUNT"].Value.ToString()) *
                             (Convert.ToDouble(DgvOrderSubmited.CurrentRow.Cells["VAT"].Value.ToString()) / 100)),
                            2);
                    DgvOrderSubmited.CurrentRow.Cells["TOTAL_AMOUNT"].Value =
                        Convert.ToDouble(DgvOrderSubmited.CurrentRow.Cells["NET_AMOUNT"].Value) +
                        Convert.ToDouble(DgvOrderSubmited.CurrentRow.Cells["VAT_AMOUNT"].Value);
                    // SetTotalSubmit recomputes the footer totals, and focus then returns to the
                    // search box for the next product.
                    SetTotalSubmit();
                    txtPartNoSubmit.Focus();
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Clicking a line records its ID for dgvOrderSubmited_Delete. A click on the delete-image
        /// column removes the line only when its status is "Not Transmitted".
        /// </summary>
        private void dgvOrderSubmited_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                SelectDelete = DgvOrderSubmited.Rows[e.RowIndex].Cells["ID"].FormattedValue.ToString();
                if (e.ColumnIndex > -1)
                {
                    if (DgvOrderSubmited.Columns[e.ColumnIndex].Name == "Delete")
                    {
                        if (DgvOrderSubmited.Rows[e.RowIndex].Cells["STATUS"].FormattedValue.ToString() ==
                            "Not Transmitted")
                        {
                            dgvOrderSubmited_Delete();
                        }
                        else
                        {
                            // The refusal message quotes the status of the whole order from the
                            // history grid, not the line's own status.
                            MessageBox.Show(
                                "This order has been " +
                                DgvOrderNoSubmit.CurrentRow.Cells["STATUS"].Value.ToString() +
                                " so cannot be deleted.", "Customer Order");
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Enter on the delete-image column follows the same status rule as the click handler, and
        /// Enter elsewhere clears the search box and moves focus to it. The Delete key goes
        /// straight to dgvOrderSubmited_Delete, which asks for confirmation.
        /// </summary>
        private void dgvOrderSubmited_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                if (e.KeyData == Keys.Return)
                {
                    if (DgvOrderSubmited.Columns[DgvOrderSubmited.CurrentCell.ColumnIndex].Name == "Delete")
                    {
                        if (DgvOrderSubmited.Rows[DgvOrderSubmited.CurrentCell.RowIndex].Cells["STATUS"].FormattedValue
                                .ToString() == "Not Transmitted")
                        {
                            dgvOrderSubmited_Delete();
                        }
                        else
                        {
                            MessageBox.Show(
                                "This order has been " +
                                DgvOrderNoSubmit.CurrentRow.Cells["STATUS"].Value.ToString() +
                                " so cannot be deleted.", "Customer Order");
                        }
                    }
                    else
                    {
                        txtPartNoSubmit.Clear();
                        txtPartNoSubmit.Focus();
                    }
                }
                if (e.KeyData == Keys.Delete)
                {
                    dgvOrderSubmited_Delete();
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// A click on the delete-image column deletes the whole order if it is "Not Transmitted". A
        /// click on any other cell, or on the row header (column index -1), loads that request's
        /// lines into the lower grid.
        /// </summary>
        private void DgvOrderNoSubmit_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                SelectDelete = DgvOrderNoSubmit.Rows[e.RowIndex].Cells["ID"].FormattedValue.ToString();
                if (e.ColumnIndex > -1)
                {
                    if (DgvOrderNoSubmit.Columns[e.ColumnIndex].Name == "DeleteOrder")
                    {
                        if (DgvOrderNoSubmit.Rows[e.RowIndex].Cells["STATUS"].FormattedValue.ToString() ==
                            "Not Transmitted")
                        {
                            DgvOrderNoSubmit_Delete();
                        }
                        else
                        {
                            MessageBox.Show(
                                "This order has been " +
                                DgvOrderNoSubmit.CurrentRow.Cells["STATUS"].Value.ToString() +
                                " so cannot be deleted.", "Customer Order");
                        }
                    }
                    else
                        LoadSOPGridSubmite(
                            Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value));
                }
                else
                    LoadSOPGridSubmite(
                        Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value));
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Delete removes the whole order after confirmation. Enter either deletes the order or
        /// loads its lines, depending on the current column.
        /// </summary>
        private void DgvOrderNoSubmit_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                if (e.KeyData == Keys.Delete)
                {
                    DgvOrderNoSubmit_Delete();
                }
                if (e.KeyData == Keys.Return)
                {
                    if (DgvOrderNoSubmit.Columns[DgvOrderNoSubmit.CurrentCell.ColumnIndex].Name == "DeleteOrder")
                    {
                        if (DgvOrderNoSubmit.Rows[DgvOrderNoSubmit.CurrentRow.Index].Cells["STATUS"].FormattedValue
                                .ToString() == "Not Transmitted")
                        {
                            DgvOrderNoSubmit_Delete();
                        }
                        else
                        {
                            MessageBox.Show(
                                "This order has been " +
                                DgvOrderNoSubmit.CurrentRow.Cells["STATUS"].Value.ToString() +
                                " so cannot be deleted.", "Customer Order");
                        }
                    }
                    else
                    {
                        LoadSOPGridSubmite(
                            Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value));
                    }
                    // Suppressing the key stops the grid's own Enter handling from moving the
                    // current cell to the next row.
                    e.SuppressKeyPress = true;
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Uses KeyUp because the grid has already moved its current row while handling the arrow
        /// key in KeyDown, so CurrentRow now names the newly reached request. An empty grid has
        /// no current row and nothing to load.
        /// </summary>
        private void DgvOrderNoSubmit_KeyUp(object sender, KeyEventArgs e)
        {
            if (DgvOrderNoSubmit.CurrentRow == null)
                return;
            if (e.KeyData == Keys.Down)
            {
                LoadSOPGridSubmite(Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value));
            }
            if (e.KeyData == Keys.Up)
            {
                LoadSOPGridSubmite(Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value));
            }
        }

        /// <summary>
        /// The history is reloaded whenever either tab is selected, using the account shown in the
        /// history combo.
        /// </summary>
        private void tabControl1_Selected(object sender, TabControlEventArgs e)
        {
            try
            {
                LoadOrder();
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Colours the STATUS cell by its value. A value not listed below keeps the default style;
        /// each comparison is a separate if, so at most one colour applies.
        /// </summary>
        private void DgvOrderSubmited_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                if (DgvOrderSubmited.Columns[e.ColumnIndex].Name == "STATUS")
                {
                    //Not Transmitted,Invoiced, Transmitted, Cancelled,Ordered,Delivered,Partially Delivered
                    if (Convert.ToString(e.Value) == "Not Transmitted")
                    {
                        e.CellStyle.BackColor = Color.Pink;
                    }
                    if (Convert.ToString(e.Value) == "Invoiced")
                    {
                        e.CellStyle.BackColor = Color.LightGreen;
                    }
                    if (Convert.ToString(e.Value) == "Transmitted")
                    {
                        e.CellStyle.BackColor = Color.Yellow;
                    }
                    if (Convert.ToString(e.Value) == "Cancelled")
                    {
                        e.CellStyle.BackColor = Color.OrangeRed;
                    }
                    if (Convert.ToString(e.Value) == "Ordered")
                    {
                        e.CellStyle.BackColor = Color.LightSlateGray;
                    }
                    if (Convert.ToString(e.Value) == "Delivered")
                    {
                        e.CellStyle.BackColor = Color.LightGoldenrodYellow;
                    }
                    if (Convert.ToString(e.Value) == "Partially Delivered")
                    {
                        e.CellStyle.BackColor = Color.LightSteelBlue;
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// With order lines present, offers to save them (default No), and the form closes whatever
        /// the answer. With no lines, asks for confirmation, and answering No cancels the close.
        /// </summary>
        private void FrmCustomerOrders_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                if (GrdMaterialDetail.RowCount > 0)
                {
                    var status = "Not Transmitted";
                    DialogResult res = MessageBox.Show("Do you want to Save Order?", "Customer Order",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2);
                    if (res == DialogResult.Yes)
                        SaveMailnTab(status, "Saved");
                }
                else
                {
                    DialogResult res = MessageBox.Show("Do you want to close customer order application?",
                        "Customer Order",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2);
                    if (res == DialogResult.No)
                        e.Cancel = true;
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Attached to the quantity editor, it lets only digits and control keys such as Backspace
        /// through, so signs and decimal points cannot be typed.
        /// </summary>
        private void Qty_KeyPress(object sender, KeyPressEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                // Only control and numeric characters are allowed.
                if (!char.IsControl(e.KeyChar)
                    && !char.IsDigit(e.KeyChar))
                {
                    e.Handled = true;
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// The grid reuses one editing TextBox across cells. The key filter is therefore removed
        /// every time and added back only when the Qty column is being edited, which keeps it from
        /// stacking up or affecting other columns.
        /// </summary>
        private void GrdMaterialDetail_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                e.Control.KeyPress -= Qty_KeyPress;

                if (GrdMaterialDetail.CurrentCell.ColumnIndex == GrdMaterialDetail.Columns["Qty"].Index)
                {
                    TextBox tb = e.Control as TextBox;
                    if (tb != null)
                    {
                        tb.KeyPress += Qty_KeyPress;
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Same reuse rule for the history grid, where the filter goes only on the QUANTITY editor.
        /// </summary>
        private void DgvOrderSubmited_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                e.Control.KeyPress -= Qty_KeyPress;

                if (DgvOrderSubmited.CurrentCell.ColumnIndex ==
                    DgvOrderSubmited.Columns["QUANTITY"].Index)
                {
                    TextBox tb = e.Control as TextBox;
                    if (tb != null)
                    {
                        tb.KeyPress += Qty_KeyPress;
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Same rules as dgvOrderSubmited_CellValidating, applied to the first tab's Qty and
        /// StockLimit columns. Empty or "0" is refused and the old value restored, and a positive
        /// StockLimit caps the quantity.
        /// </summary>
        private void GrdMaterialDetail_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            try
            {
                GrdMaterialDetail.Rows[e.RowIndex].ErrorText = String.Empty;

                string colName = GrdMaterialDetail.Columns[e.ColumnIndex].Name;
                if (colName.Equals("Qty"))
                {
                    if ((string.IsNullOrEmpty(e.FormattedValue.ToString()) || (e.FormattedValue.ToString() == "0")))
                    {
                        GrdMaterialDetail.Rows[e.RowIndex].ErrorText = "Incorrect value.";
                        e.Cancel = true;
                        object cellValue = GrdMaterialDetail[e.ColumnIndex, e.RowIndex].Value;
                        MessageBox.Show("Incorrect Value");
                        GrdMaterialDetail.Rows[e.RowIndex].Cells["Qty"].Value = cellValue;
                    }
                    else
                    {
                        // A StockLimit of 0 disables the cap. With a limit of 12, entering 15 is
                        // refused and the editor stays open, while 12 is accepted.
                        if (Convert.ToInt32(GrdMaterialDetail.CurrentRow.Cells["StockLimit"].Value) > 0)
                        {
                            if (Convert.ToInt32(e.FormattedValue) >
                                Convert.ToInt32(GrdMaterialDetail.CurrentRow.Cells["StockLimit"].Value))
                            {
                                MessageBox.Show(
                                    "Order quantity is limited to " +
                                    Convert.ToString(GrdMaterialDetail.CurrentRow.Cells["StockLimit"].Value) +
                                    ".");
                                e.Cancel = true;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Enter adds the popup's current row to the loaded history order; keys other than Enter,
        /// Up and Down send focus back to the search box.
        /// </summary>
        private void GrdSearchSubmit_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                if (e.KeyCode == Keys.Down)
                {
                    if (GrdSearchSubmit != null)
                    {
                        GrdSearchSubmit.Focus();
                    }
                }
                else if (e.KeyCode == Keys.Up)
                {
                    if (GrdSearchSubmit != null)
                    {
                        GrdSearchSubmit.Focus();
                    }
                }
                else if (e.KeyCode == Keys.Return)
                {
                    AddDatainGridSubmit();
                    GrdSearchSubmit.DataSource = null;
                    GrdSearchSubmit.Visible = false;
                    panel7.Visible = false;
                }
                else
                {
                    txtPartNoSubmit.Focus();
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }


        /// <summary>
        /// Same status colours as DgvOrderSubmited_CellFormatting, applied to the order headers.
        /// </summary>
        private void DgvOrderNoSubmit_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                if (DgvOrderNoSubmit.Columns[e.ColumnIndex].Name == "STATUS")
                {
                    //Not Transmitted,Invoiced, Transmitted, Cancelled,Ordered,Delivered,Partially Delivered
                    if (Convert.ToString(e.Value) == "Not Transmitted")
                    {
                        e.CellStyle.BackColor = Color.Pink;
                    }
                    if (Convert.ToString(e.Value) == "Invoiced")
                    {
                        e.CellStyle.BackColor = Color.LightGreen;
                    }
                    if (Convert.ToString(e.Value) == "Transmitted")
                    {
                        e.CellStyle.BackColor = Color.Yellow;
                    }
                    if (Convert.ToString(e.Value) == "Cancelled")
                    {
                        e.CellStyle.BackColor = Color.OrangeRed;
                    }
                    if (Convert.ToString(e.Value) == "Ordered")
                    {
                        e.CellStyle.BackColor = Color.LightSlateGray;
                    }
                    if (Convert.ToString(e.Value) == "Delivered")
                    {
                        e.CellStyle.BackColor = Color.LightGoldenrodYellow;
                    }
                    if (Convert.ToString(e.Value) == "Partially Delivered")
                    {
                        e.CellStyle.BackColor = Color.LightSteelBlue;
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Clearing the selection on leave means no line stays highlighted while focus is
        /// elsewhere.
        /// </summary>
        private void GrdMaterialDetail_Leave(object sender, EventArgs e)
        {
            try
            {
                GrdMaterialDetail.ClearSelection();
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        private void DgvOrderSubmited_Leave(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                DgvOrderSubmited.ClearSelection();
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Covers the single-account case. There the combo already shows a real account when the
        /// form appears, and the back-order check skipped in cmbAccount_SelectedIndexChanged runs
        /// here, after Load has given the order grid its table.
        /// </summary>
        private void FrmCustomerOrders_Shown(object sender, EventArgs e)
        {
            try
            {
                if (Cmb_Account.Text != "Select Account")
                {
                    Cursor.Current = Cursors.WaitCursor;
                    DataTable checkBackOrder = WebService.BackOrderBind(Cmb_Account.Text);
                    if (checkBackOrder.Rows.Count > 0)
                    {
                        btnBackorderFun();
                    }
                }
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("FrmCustomerOrders_Shown:CommunicationException " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// As in GrdSearch_CellMouseDoubleClick, the first click has already made the clicked row
        /// current, so AddDatainGridSubmit adds that row.
        /// </summary>
        private void GrdSearchSubmit_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                AddDatainGridSubmit();
                GrdSearchSubmit.DataSource = null;
                GrdSearchSubmit.Visible = false;
                panel7.Visible = false;
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Row-header clicks arrive with column index -1 and are ignored; a click in the
        /// delete-image column asks before removing the line and recomputing the totals.
        /// </summary>
        private void GrdMaterialDetail_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.ColumnIndex > -1)
            {
                if (GrdMaterialDetail.Columns[e.ColumnIndex].Name == "OrderDelete")
                {
                    DialogResult result = MessageBox.Show("Do you want to delete this Product?", "Customer Order",
                        MessageBoxButtons.YesNo);
                    if (result == DialogResult.Yes)
                    {
                        ((DataTable) GrdMaterialDetail.DataSource).Rows.RemoveAt(GrdMaterialDetail.CurrentRow.Index);
                        SetTotal();
                    }
                }
            }
        }

        /// <summary>
        /// Locks or unlocks both account combos. The button's back colour is the only record of the
        /// state: Turquoise means unlocked and HotPink means locked.
        /// </summary>
        private void btnFreez_Click(object sender, EventArgs e)
        {
            //BLOCK ACCOUNT CHANGED
            try
            {
                if (btnFreez.BackColor == Color.Turquoise)
                {
                    btnFreez.BackColor = Color.HotPink;
                    Cmb_Account.Enabled = false;
                    cmb_AccountNoSubmited.Enabled = false;
                }
                else
                {
                    btnFreez.BackColor = Color.Turquoise;
                    Cmb_Account.Enabled = true;
                    cmb_AccountNoSubmited.Enabled = true;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Fetches the accounts for Common.Username and binds them to both combos, with DETAIL as
        /// the value and CUSTOMER_NO as the text.
        /// </summary>
        private void LoadAccount()
        {
            try
            {
                dtAccountNo = WebService.LoadAccount(Common.Username);
                // With more than one account a "Select Account" row is inserted at index 0, so no
                // account is chosen at start. A single account is bound on its own and is
                // therefore selected at once.
                if (dtAccountNo.Rows.Count > 1)
                {
                    DataRow NewLine = dtAccountNo.NewRow();
                    NewLine["CUSTOMER_NO1"] = "0";
                    NewLine["CUSTOMER_NO"] = "Select Account";
                    dtAccountNo.Rows.InsertAt(NewLine, 0);
                    // Both combos bind to the same table and so share the form's position on it.
                    // Each DataSource assignment raises that combo's SelectedIndexChanged, and
                    // dtAccountNo is already set for the handlers to read.
                    Cmb_Account.ValueMember = "DETAIL";
                    Cmb_Account.DisplayMember = "CUSTOMER_NO";
                    Cmb_Account.DataSource = dtAccountNo;
                    cmb_AccountNoSubmited.ValueMember = "DETAIL";
                    cmb_AccountNoSubmited.DisplayMember = "CUSTOMER_NO";
                    cmb_AccountNoSubmited.DataSource = dtAccountNo;
                }
                else
                {
                    Cmb_Account.ValueMember = "DETAIL";
                    Cmb_Account.DisplayMember = "CUSTOMER_NO";
                    Cmb_Account.DataSource = dtAccountNo;
                    cmb_AccountNoSubmited.ValueMember = "DETAIL";
                    cmb_AccountNoSubmited.DisplayMember = "CUSTOMER_NO";
                    cmb_AccountNoSubmited.DataSource = dtAccountNo;
                }
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("LoadAccount:CommunicationException " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Asks the service for a new request number through cmbAccountSelectedIndexChanged and
        /// returns the first cell of the first row as text. It returns null on any failure, which
        /// SaveMailnTab treats as "order not saved".
        /// </summary>
        private string OrderNumber()
        {
            string Ordernumber = null;
            try
            {
                DataTable dtOrder = WebService.cmbAccountSelectedIndexChanged();
                // An empty result table makes Rows[0] throw, which ends in the generic handler and
                // returns null.
                Ordernumber = Convert.ToString(dtOrder.Rows[0][0]);
                return Ordernumber;
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("OrderNumber:CommunicationException: " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
                return Ordernumber;
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
                return Ordernumber;
            }
        }

        /// <summary>
        /// Builds the empty order table. Its column names are the ones every first-tab handler
        /// looks up, so renaming one here means renaming it throughout.
        /// </summary>
        private void LoadSOPGrid()
        {
            try
            {
                GrdMaterialDetail.DataSource = null;
                var tblmaterial = new DataTable();
                tblmaterial.Columns.Add("Id", typeof(int));
                tblmaterial.Columns.Add("Part_No", typeof(string));
                tblmaterial.Columns.Add("Description", typeof(string));
                tblmaterial.Columns.Add("Availiable", typeof(string));
                tblmaterial.Columns.Add("Qty", typeof(int));
                tblmaterial.Columns.Add("StockLimit", typeof(int));
                // Price and the amount columns are float. AddDatainGrid assigns them strings,
                // which the DataTable converts to the column type on assignment.
                tblmaterial.Columns.Add("Price", typeof(float));
                tblmaterial.Columns.Add("OuterSize", typeof(int));
                tblmaterial.Columns.Add("NetAmount", typeof(float));
                tblmaterial.Columns.Add("Vat", typeof(float));
                tblmaterial.Columns.Add("VatAmount", typeof(float));
                tblmaterial.Columns.Add("TotalAmount", typeof(float));
                GrdMaterialDetail.DataSource = tblmaterial;
                GrdMaterialDetail.Columns["Id"].Visible = false;
                GrdMaterialDetail.Columns["StockLimit"].Visible = false;
                GrdMaterialDetail.Columns["OuterSize"].Visible = false;
                GrdMaterialDetail.Columns["Vat"].Visible = false;
                GrdMaterialDetail.Columns["Part_No"].Visible = false;
                // The grid is not read-only, so Qty is made editable here, and
                // GrdMaterialDetail_CellBeginEdit blocks every other column.
                GrdMaterialDetail.Columns["Qty"].ReadOnly = false;
                ((DataGridViewTextBoxColumn) GrdMaterialDetail.Columns["Qty"]).MaxInputLength = 10;
                GrdMaterialDetail.Columns["Qty"].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                GrdMaterialDetail.Columns["Availiable"].HeaderText = "Available";
                GrdMaterialDetail.Columns["Price"].DefaultCellStyle.Alignment =
                    DataGridViewContentAlignment.MiddleRight;
                GrdMaterialDetail.Columns["NetAmount"].HeaderText = "Net Amount";
                GrdMaterialDetail.Columns["NetAmount"].DefaultCellStyle.Alignment =
                    DataGridViewContentAlignment.MiddleRight;
                GrdMaterialDetail.Columns["VatAmount"].HeaderText = "Vat Amount";
                GrdMaterialDetail.Columns["VatAmount"].DefaultCellStyle.Alignment =
                    DataGridViewContentAlignment.MiddleRight;
                GrdMaterialDetail.Columns["TotalAmount"].HeaderText = "Total Amount";
                GrdMaterialDetail.Columns["TotalAmount"].DefaultCellStyle.Alignment =
                    DataGridViewContentAlignment.MiddleRight;
                // The designer's delete-image column is added before binding, so the generated
                // data columns come after it; this moves it to the far right.
                GrdMaterialDetail.Columns["OrderDelete"].DisplayIndex = GrdMaterialDetail.Columns.Count - 1;
                GrdMaterialDetail.Refresh();
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Copies the popup's current row into the order. A product whose availability is "N" is
        /// offered to the back-order list instead, and a product whose description is already in
        /// the order is refused.
        /// </summary>
        private void AddDatainGrid()
        {
            try
            {
                if (Convert.ToString(GrdSearch.CurrentRow.Cells["Availiable"].Value) != "N")
                {
                    var dtmaterial = (DataTable) GrdMaterialDetail.DataSource;
                    var row = dtmaterial.NewRow();
                    row["Part_No"] = Convert.ToString(GrdSearch.CurrentRow.Cells["Part_No"].Value);
                    row["StockLimit"] = Convert.ToString(GrdSearch.CurrentRow.Cells["StockLimit"].Value);
                    row["Description"] = Convert.ToString(GrdSearch.CurrentRow.Cells["Description"].Value);
                    row["Availiable"] = Convert.ToString(GrdSearch.CurrentRow.Cells["Availiable"].Value);
                    row["Qty"] = 1;
                    row["Price"] = Convert.ToString(GrdSearch.CurrentRow.Cells["Price"].Value);
                    row["OuterSize"] = Convert.ToString(GrdSearch.CurrentRow.Cells["OuterSize"].Value);
                    row["Vat"] = Convert.ToString(GrdSearch.CurrentRow.Cells["Vat"].Value);
                    // A new line starts at quantity 1: price 10 with VAT 20 gives net 10.00, VAT
                    // 2.00 and total 12.00.
                    var netAmount = Convert.ToDouble(row["Price"]) * Convert.ToDouble(row["Qty"]);
                    var vatAmount = netAmount * (Convert.ToDouble(row["Vat"]) / 100);
                    row["VatAmount"] = Math.Round(vatAmount, 2);
                    row["NetAmount"] = Math.Round(netAmount, 2);
                    row["TotalAmount"] = Math.Round(netAmount + vatAmount, 2);
                    // Duplicates are found by description, not part number. A repeat shows a
                    // message and returns before the new row is added, so the order is unchanged.
                    for (int j = 0; j < GrdMaterialDetail.Rows.Count; j++)
                    {
                        if (GrdMaterialDetail.Rows[j].Cells["Description"].Value.ToString() ==
                            GrdSearch.CurrentRow.Cells["Description"].Value.ToString())
                        {
                            MessageBox.Show("Product already added.", "Customer Order");
                            TxtPartno.Text = "";
                            TxtPartno.Focus();
                            return;
                        }
                    }
                    dtmaterial.Rows.Add(row);
                    if (dtmaterial.Rows.Count > 0)
                    {
                        GrdMaterialDetail.DataSource = dtmaterial;
                        dtmaterial.Dispose();
                        GrdMaterialDetail.AutoResizeColumns();
                        GrdMaterialDetail.Refresh();
                        GrdMaterialDetail.Columns["Qty"].ReadOnly = false;
                        GrdMaterialDetail.Columns["Part_No"].Visible = false;
                        GrdMaterialDetail.Columns["Availiable"].DefaultCellStyle.Alignment =
                            DataGridViewContentAlignment.MiddleCenter;
                        // The new line's quantity cell is opened for editing at once, so the user
                        // can overtype the default of 1.
                        GrdMaterialDetail.CurrentCell = GrdMaterialDetail["Qty", GrdMaterialDetail.RowCount - 1];
                        GrdMaterialDetail.BeginEdit(true);
                        SetTotal();
                    }
                    TxtPartno.Text = "";
                }
                else
                {
                    // The question defaults to No (Button2), so pressing Enter does not add the
                    // product to the back-order list.
                    var addproduct = MessageBox.Show(
                        "Do you want to save this product to back order list?",
                        "Customer Order",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2);
                    if (addproduct == DialogResult.Yes)
                    {
                        var CheckBackOrder = WebService.CheckBackOrder(Cmb_Account.Text,
                            Convert.ToString(GrdSearch.CurrentRow.Cells["Part_No"].Value));
                        var Count = WebService.TotalBackOrder(Cmb_Account.Text);
                        // A product already on the account's back-order list is refused first.
                        // Otherwise the list is capped at 20: with 20 rows already present, a 21st
                        // is refused.
                        if (CheckBackOrder.Rows.Count > 0)
                        {
                            MessageBox.Show("Product already exists in back order list.", "Customer Order");
                            TxtPartno.Text = "";
                            TxtPartno.Focus();
                        }
                        else if (Count.Rows.Count >= 20)
                        {
                            MessageBox.Show("Only 20 products allowed.", "Customer Order");
                            TxtPartno.Text = "";
                            TxtPartno.Focus();
                        }
                        else
                        {
                            bool isSaved = WebService.BackOrderInsurt(Cmb_Account.Text,
                                Convert.ToString(GrdSearch.CurrentRow.Cells["Part_No"].Value),
                                Convert.ToString(GrdSearch.CurrentRow.Cells["Description"].Value),
                                Convert.ToString(GrdSearch.CurrentRow.Cells["Availiable"].Value),
                                Convert.ToString(GrdSearch.CurrentRow.Cells["Price"].Value),
                                Convert.ToString(GrdSearch.CurrentRow.Cells["OuterSize"].Value),
                                Convert.ToString(GrdSearch.CurrentRow.Cells["Vat"].Value),
                                Convert.ToString(GrdSearch.CurrentRow.Cells["StockLimit"].Value));
                            if (isSaved)
                            {
                                MessageBox.Show("Product added to back order list.", "Customer Order");
                                TxtPartno.Text = "";
                                TxtPartno.Focus();
                            }
                        }
                    }
                    else
                    {
                        TxtPartno.Text = "";
                        TxtPartno.Focus();
                    }
                }
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("AddDatainGrid:CommunicationException: " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Writes the first-tab order to the service. It fetches a request number, saves the header
        /// with StatusP, then saves each line with the order's footer totals; StatusP is the stored
        /// status and Message only the word used in messages and the transmit test.
        /// </summary>
        private void SaveMailnTab(string StatusP, string Message)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                bool lineSaved = false;
                string Ordernumber = OrderNumber();
                // Without a request number nothing is written and "Order Not <Message>" is shown.
                if (string.IsNullOrEmpty(Ordernumber))
                {
                    MessageBox.Show("Order Not " + Message, "Customer Order");
                    return;
                }
                // The header must exist before any line is saved; a false result writes no lines.
                bool headerSaved = WebService.SaveMainTabHeader(Ordernumber, Cmb_Account.Text, StatusP);
                if (headerSaved)
                {
                    for (int m = 0; m < GrdMaterialDetail.Rows.Count; m++)
                    {
                        lineSaved = WebService.SaveMainTab(Ordernumber, Cmb_Account.Text,
                            Convert.ToString(GrdMaterialDetail.Rows[m].Cells["Part_No"].Value),
                            Convert.ToString(GrdMaterialDetail.Rows[m].Cells["Description"].Value),
                            Convert.ToString(GrdMaterialDetail.Rows[m].Cells["Availiable"].Value),
                            Convert.ToString(GrdMaterialDetail.Rows[m].Cells["Qty"].Value),
                            Convert.ToString(GrdMaterialDetail.Rows[m].Cells["price"].Value),
                            Convert.ToString(GrdMaterialDetail.Rows[m].Cells["NetAmount"].Value),
                            Convert.ToString(GrdMaterialDetail.Rows[m].Cells["Vat"].Value),
                            Convert.ToString(GrdMaterialDetail.Rows[m].Cells["VatAmount"].Value),
                            Convert.ToString(GrdMaterialDetail.Rows[m].Cells["TotalAmount"].Value),
                            TxtTotalNetAmount.Text,
                            TxtTotalVAT.Text,
                            TxtTotalGrossAmount.Text,
                            StatusP,
                            Convert.ToString(GrdMaterialDetail.Rows[m].Cells["StockLimit"].Value)
                            );
                        // When a line fails after earlier ones succeeded (m > 0), the saved lines
                        // are deleted and then the header. When the first line fails, only the
                        // header is deleted. No later line is sent.
                        if (!lineSaved)
                        {
                            MessageBox.Show("Order Not " + Message, "Customer Order");
                            if (m > 0)
                            {
                                bool linesDeleted = WebService.DeleteSubmittedAll(Cmb_Account.Text, Ordernumber);
                                if (linesDeleted)
                                {
                                    WebService.DeleteSubmitHeader(Cmb_Account.Text, Ordernumber);
                                }
                            }
                            else
                            {
                                WebService.DeleteSubmitHeader(Cmb_Account.Text, Ordernumber);
                            }
                            break;
                        }
                    }
                    // The loop stops at a failure, so lineSaved is true only when every line was
                    // saved. Only then come the success message and the reset of the first tab.
                    if (lineSaved)
                    {
                        // Only a transmit runs OrderStoredPro. For request number 1234 the user
                        // then sees "Your request number is 1234 for transmitted order."
                        if (Message == "Transmitted")
                        {
                            WebService.OrderStoredPro(Ordernumber);
                        }

                        MessageBox.Show(
                            "Your request number is " + Ordernumber + " for " + Message.ToLower() +
                            " order.", "Customer Order");
                        // Clearing and rebuilding the order table and the footer totals gets the
                        // tab ready for a new order.
                        GrdMaterialDetail.DataSource = null;
                        LoadSOPGrid();
                        MainTabclearText();
                    }
                }
                else
                {
                    MessageBox.Show("Order not " + Message + ".", "Customer Order");
                }
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("SaveMailnTab:CommunicationException " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Under a running message loop, Application.Exit closes the open forms and raises
        /// FormClosing, so FrmCustomerOrders_FormClosing's save question still appears. Without a
        /// loop the process ends with exit code 1.
        /// </summary>
        public void CloseApp()
        {
            try
            {
                if (Application.MessageLoop)
                {
                    // WinForms app
                    Application.Exit();
                }
                else
                {
                    // Console app
                    System.Environment.Exit(1);
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog("frmCustomerOrder:CloseApp" + ex,
                    MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Moves the selection in the first tab's popup one row down in the same column, and does
        /// nothing on the last row. With 5 rows and row 1 selected, row 2 becomes selected; with
        /// row 4 selected there is no change.
        /// </summary>
        private void selectDownRow()
        {
            try
            {
                DataGridView dgv = GrdSearch;
                int rowcount = dgv.Rows.Count;
                // With no selected cell, SelectedCells[0] throws, and the handler below logs the
                // exception.
                int rowIndex = dgv.SelectedCells[0].OwningRow.Index;
                if (rowIndex == rowcount - 1)
                    return;
                int colIndex = dgv.SelectedCells[0].OwningColumn.Index;
                dgv.Rows[rowIndex + 1].Cells[colIndex].Selected = true;
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        private void amountclean()
        {
            try
            {
                Txb_TotalNetAmount_Submitted.Text = "";
                Txb_TotalVat_Submitted.Text = "";
                Txb_TotalGrossAmount_Submitted.Text = "";
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Fetches the order headers for the history account, hides ID and StatusP, renames the
        /// headers and moves the delete-image column to the far right.
        /// </summary>
        private void LoadOrder()
        {
            try
            {
                DataTable orderhistory = WebService.LoadOrderSubmit(cmb_AccountNoSubmited.Text);

                // An empty result leaves the grid as it was.
                // cmbAccountSubmited_SelectedIndexChanged unbinds the grid before calling this, so
                // an account with no history shows an empty grid.
                if (orderhistory.Rows.Count > 0)
                {
                    DgvOrderNoSubmit.DataSource = orderhistory;
                    DgvOrderNoSubmit.Columns["ID"].Visible = false;
                    DgvOrderNoSubmit.Columns["StatusP"].Visible = false;
                    DgvOrderNoSubmit.Columns["AutoCancellationDays"].HeaderText = "Auto Cancellation";
                    DgvOrderNoSubmit.Columns["ORDER_NO"].HeaderText = "Order No";
                    DgvOrderNoSubmit.Columns["ORDER_DATE"].HeaderText = "Order Date";
                    DgvOrderNoSubmit.Columns["STATUS"].HeaderText = "Status";
                    DgvOrderNoSubmit.Columns["REQUEST_DATE"].HeaderText = "Request Date";
                    DgvOrderNoSubmit.Columns["REQUEST_NO"].HeaderText = "Request No";
                    DgvOrderNoSubmit.Columns["DeleteOrder"].DisplayIndex = DgvOrderNoSubmit.Columns.Count - 1;
                    DgvOrderNoSubmit.Refresh();
                }
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("LoadOrder():CommunicationException: " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Removes one line of a history order after confirmation. When the line's DeleteCount is
        /// "0", the server deletion through DeleteSubmitted must succeed before the row leaves the
        /// grid; any other value removes it from the grid only.
        /// </summary>
        public void dgvOrderSubmited_Delete()
        {
            try
            {
                var result = MessageBox.Show("Do you want to delete this product?", "Customer Order",
                    MessageBoxButtons.YesNo);
                if (result == DialogResult.Yes)
                {
                    // Lines added by AddDatainGridSubmit do not set DeleteCount, and
                    // Convert.ToString turns the unset value into an empty string, so unless the
                    // returned table supplies a default those lines are removed locally only.
                    if (Convert.ToString(DgvOrderSubmited.CurrentRow.Cells["DeleteCount"].Value) == "0")
                    {
                        var isdeleted = WebService.DeleteSubmitted(cmb_AccountNoSubmited.Text,
                            Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value), SelectDelete);
                        if (isdeleted)
                        {
                            ((DataTable) DgvOrderSubmited.DataSource).Rows.RemoveAt(DgvOrderSubmited.CurrentRow.Index);
                        }
                        else
                        {
                            MessageBox.Show("Product not deleted", "Customer Order");
                        }
                    }
                    else
                    {
                        ((DataTable) DgvOrderSubmited.DataSource).Rows.RemoveAt(DgvOrderSubmited.CurrentRow.Index);
                    }
                    // Deleting the last line also deletes the order header on the server, then
                    // reloads the history and the lines for whichever request is current
                    // afterwards.
                    if (DgvOrderSubmited.RowCount == 0)
                    {
                        Txb_TotalNetAmount_Submitted.Text = "";
                        Txb_TotalVat_Submitted.Text = "";
                        Txb_TotalGrossAmount_Submitted.Text = "";
                        WebService.DeleteSubmitHeader(cmb_AccountNoSubmited.Text,
                            Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value));
                        DgvOrderSubmited.DataSource = null;
                        // Unbound first, so that an account left with no order shows none.
                        DgvOrderNoSubmit.DataSource = null;
                        LoadOrder();
                        if (DgvOrderNoSubmit.CurrentRow != null)
                            LoadSOPGridSubmite(Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value));
                    }
                    else
                    {
                        SetTotalSubmit();
                    }
                }
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("dgvOrderSubmited_Delete:CommunicationException: " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Deletes a whole history order after confirmation: first all its lines through
        /// DeleteSubmittedAll, then its header. The header is deleted only if the lines were.
        /// </summary>
        public void DgvOrderNoSubmit_Delete()
        {
            try
            {
                var result = MessageBox.Show("Do you want to delete this order?", "Customer Order",
                    MessageBoxButtons.YesNo);
                if (result == DialogResult.Yes)
                {
                    var deleteheader = false;
                    var deleted = WebService.DeleteSubmittedAll(cmb_AccountNoSubmited.Text,
                        Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value));
                    if (deleted)
                    {
                        deleteheader = WebService.DeleteSubmitHeader(cmb_AccountNoSubmited.Text,
                            Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value));
                    }
                    else
                    {
                        MessageBox.Show("Unbale to delete order", "Customer Order");
                        return;
                    }
                    // Both deletions must succeed before the grids are reloaded; otherwise "Delete
                    // order failed." is shown and the grids keep their old contents.
                    if (deleted & deleteheader)
                    {
                        // Both grids are unbound first, so that an account left with no order
                        // shows none.
                        DgvOrderNoSubmit.DataSource = null;
                        DgvOrderSubmited.DataSource = null;
                        LoadOrder();
                        if (DgvOrderNoSubmit.CurrentRow != null)
                            LoadSOPGridSubmite(Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_NO"].Value));
                        MessageBox.Show("Order deleted.", "Customer Order");
                    }
                    else
                    {
                        MessageBox.Show("Delete order failed.", "Customer Order");
                        return;
                    }
                }
                else if (result == DialogResult.No)
                {
                    return;
                }
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("DgvOrderNoSubmit_Delete:CommunicationException: " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Clears only the first tab's three totals; the name, post code and address boxes keep
        /// their text.
        /// </summary>
        public void MainTabclearText()
        {
            try
            {
                TxtTotalGrossAmount.Text = "";
                TxtTotalVAT.Text = "";
                TxtTotalNetAmount.Text = "";
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Adds the history popup's current row to the loaded order. It needs an order shown in the
        /// lines grid, and for an available product the order must still be "Not Transmitted".
        /// Unavailable products go through the back-order path instead.
        /// </summary>
        private void AddDatainGridSubmit()
        {
            try
            {
                if (DgvOrderSubmited.Rows.Count > 0)
                {
                    if (Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["AVAILIABLE"].Value) != "N")
                    {
                        // For an order in any other status the product is not added, and only the
                        // search text is cleared.
                        if (Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["STATUS"].Value) == "Not Transmitted")
                        {
                            var dtmaterial = (DataTable) DgvOrderSubmited.DataSource;
                            var row = dtmaterial.NewRow();
                            row["CATALOG_NO"] = Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["Part_No"].Value);
                            row["QUANTITY"] = 1;
                            row["STOCK_LIMIT"] = Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["StockLimit"].Value);
                            // New lines are marked "Not Transmitted", so btnSave_OrderSubmit_Click
                            // and btnTransmit_Submit_Click include them in what they send.
                            row["STATUS"] = "Not Transmitted";
                            row["PRODUCT_ADD_DATE"] = DateTime.Today.ToString("dd/MMM/yy");
                            row["CATALOG_DESC"] = Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["Description"].Value);
                            row["AVAILABLE"] = Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["Availiable"].Value);
                            row["LIST_PRICE"] = Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["Price"].Value);
                            row["OUTER_SIZE"] = Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["OUTERSIZE"].Value);
                            row["VAT"] = Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["Vat"].Value);
                            // Amounts are computed as in AddDatainGrid: price 4.20 with VAT 20
                            // gives net 4.20, VAT 0.84 and total 5.04.
                            var subPrice = Convert.ToDouble(row["LIST_PRICE"]) *
                                           Convert.ToDouble(row["QUANTITY"]);
                            var subTax = subPrice * (Convert.ToDouble(row["Vat"]) / 100);
                            row["VAT_AMOUNT"] = Math.Round(subTax, 2);
                            row["NET_AMOUNT"] = Math.Round(subPrice, 2);
                            row["TOTAL_AMOUNT"] = Math.Round((subPrice + subTax), 2);
                            // A product whose description already appears in the order is refused,
                            // and the method returns before the row is added.
                            for (int j = 0; j < DgvOrderSubmited.Rows.Count; j++)
                            {
                                if (DgvOrderSubmited.Rows[j].Cells["CATALOG_DESC"].Value.ToString() ==
                                    GrdSearchSubmit.CurrentRow.Cells["Description"].Value.ToString())
                                {
                                    MessageBox.Show("Product already added", "Customer Order");
                                    txtPartNoSubmit.Text = "";
                                    txtPartNoSubmit.Focus();
                                    return;
                                }
                            }
                            dtmaterial.Rows.Add(row);
                            if (dtmaterial.Rows.Count > 0)
                            {
                                DgvOrderSubmited.DataSource = dtmaterial;
                                dtmaterial.Dispose();
                                DgvOrderSubmited.AutoResizeColumns();
                                DgvOrderSubmited.Refresh();
                                DgvOrderSubmited.Columns["QUANTITY"].ReadOnly = false;
                                // The new line's QUANTITY cell opens for editing, and
                                // dgvOrderSubmited_CellEndEdit recomputes the line when editing
                                // ends.
                                DgvOrderSubmited.CurrentCell = DgvOrderSubmited["QUANTITY", DgvOrderSubmited.RowCount - 1];
                                DgvOrderSubmited.BeginEdit(true);
                                SetTotalSubmit();
                            }
                        }
                        txtPartNoSubmit.Text = "";
                    }
                    else
                    {
                        // The question defaults to No, and the same duplicate and 20-product
                        // limits as on the first tab apply.
                        var addproduct = MessageBox.Show("Save to back order list?", "Customer Order",
                            MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2);
                        if (addproduct == DialogResult.Yes)
                        {
                            var CheckBackOrder = WebService.CheckBackOrder(cmb_AccountNoSubmited.Text,
                                Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["Part_No"].Value));
                            var Count = WebService.TotalBackOrder(cmb_AccountNoSubmited.Text);
                            if (CheckBackOrder.Rows.Count > 0)
                            {
                                MessageBox.Show("Product already exists in back order list", "Customer Order");
                                txtPartNoSubmit.Text = "";
                                txtPartNoSubmit.Focus();
                            }
                            else if (Count.Rows.Count >= 20)
                            {
                                MessageBox.Show("Only 20 products allowed in back order list", "Customer Order");
                                txtPartNoSubmit.Text = "";
                                txtPartNoSubmit.Focus();
                            }
                            else
                            {
                                bool isSaved = WebService.BackOrderInsurt(cmb_AccountNoSubmited.Text,
                                    Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["Part_No"].Value),
                                    Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["Description"].Value),
                                    Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["Availiable"].Value),
                                    Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["Price"].Value),
                                    Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["OuterSize"].Value),
                                    Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["Vat"].Value),
                                    Convert.ToString(GrdSearchSubmit.CurrentRow.Cells["StockLimit"].Value));
                                if (isSaved)
                                {
                                    MessageBox.Show("Product added to back order list ", "Customer Order");
                                    txtPartNoSubmit.Text = "";
                                    txtPartNoSubmit.Focus();
                                }
                            }
                        }
                        else
                        {
                            txtPartNoSubmit.Text = "";
                            txtPartNoSubmit.Focus();
                        }
                    }
                }
                else
                {
                    txtPartNoSubmit.Text = "";
                    txtPartNoSubmit.Focus();
                    MessageBox.Show("Please select order to add product", "Customer Order");
                }
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("AddDatainGridSubmit:CommunicationException: " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Loads the lines of one request into the lower grid, passing the account, the request
        /// number and the REQUEST_DATE of the current history row. It hides the internal columns,
        /// fixes headers, order and read-only flags, adjusts invoiced amounts, totals the lines,
        /// and shows or hides the edit buttons by order status.
        /// </summary>
        private void LoadSOPGridSubmite(string RequestNo)
        {
            try
            {
                DataTable dtordersubmit = WebService.DgvOrderNoSubmitCellDoubleClick(
                    cmb_AccountNoSubmited.Text, RequestNo,
                    Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["REQUEST_DATE"].Value));
                if (dtordersubmit.Rows.Count > 0)
                {
                    DgvOrderSubmited.DataSource = dtordersubmit;
                    DgvOrderSubmited.Columns["Id"].Visible = false;
                    DgvOrderSubmited.Columns["CATALOG_NO"].Visible = false;
                    DgvOrderSubmited.Columns["PRODUCT_ADD_DATE"].Visible = false;
                    DgvOrderSubmited.Columns["STOCK_LIMIT"].Visible = false;
                    DgvOrderSubmited.Columns["OUTER_SIZE"].Visible = false;
                    DgvOrderSubmited.Columns["TOTAL_VAT"].Visible = false;
                    DgvOrderSubmited.Columns["VAT"].Visible = false;
                    DgvOrderSubmited.Columns["TOTAL_NET_AMOUNT"].Visible = false;
                    DgvOrderSubmited.Columns["DeleteCount"].Visible = false;
                    // Every visible column except QUANTITY is made read-only, so QUANTITY is the
                    // only column an edit can start in, and only on "Not Transmitted" lines.
                    DgvOrderSubmited.Columns["ORDER_NO"].ReadOnly = true;
                    DgvOrderSubmited.Columns["ORDER_NO"].HeaderText = "Order No";
                    DgvOrderSubmited.Columns["ORDER_NO"].DisplayIndex = 0;
                    DgvOrderSubmited.Columns["ORDER_DATE"].ReadOnly = true;
                    DgvOrderSubmited.Columns["ORDER_DATE"].HeaderText = "Order Date";
                    DgvOrderSubmited.Columns["ORDER_DATE"].DisplayIndex = 1;
                    DgvOrderSubmited.Columns["CATALOG_DESC"].ReadOnly = true;
                    DgvOrderSubmited.Columns["CATALOG_DESC"].HeaderText = "Description";
                    DgvOrderSubmited.Columns["CATALOG_DESC"].DefaultCellStyle.Alignment =
                        DataGridViewContentAlignment.MiddleLeft;
                    DgvOrderSubmited.Columns["CATALOG_DESC"].DisplayIndex = 2;
                    DgvOrderSubmited.Columns["AVAILABLE"].ReadOnly = true;
                    DgvOrderSubmited.Columns["AVAILABLE"].HeaderText = "Available";
                    DgvOrderSubmited.Columns["AVAILABLE"].DisplayIndex = 3;
                    DgvOrderSubmited.Columns["AVAILABLE"].DefaultCellStyle.Alignment =
                        DataGridViewContentAlignment.MiddleCenter;
                    DgvOrderSubmited.Columns["STATUS"].ReadOnly = true;
                    DgvOrderSubmited.Columns["STATUS"].HeaderText = "Status";
                    DgvOrderSubmited.Columns["STATUS"].DisplayIndex = 4;
                    DgvOrderSubmited.Columns["STATUS"].DefaultCellStyle.Alignment =
                        DataGridViewContentAlignment.MiddleLeft;
                    DgvOrderSubmited.Columns["QUANTITY"].HeaderText = "Ordered Qty";
                    DgvOrderSubmited.Columns["QUANTITY"].DisplayIndex = 5;
                    DgvOrderSubmited.Columns["InvoicedQty"].ReadOnly = true;
                    DgvOrderSubmited.Columns["InvoicedQty"].HeaderText = "Invoiced Qty";
                    DgvOrderSubmited.Columns["InvoicedQty"].DisplayIndex = 6;
                    DgvOrderSubmited.Columns["LIST_PRICE"].ReadOnly = true;
                    DgvOrderSubmited.Columns["LIST_PRICE"].DefaultCellStyle.Format = "0.00##";
                    DgvOrderSubmited.Columns["LIST_PRICE"].HeaderText = "Price";
                    DgvOrderSubmited.Columns["LIST_PRICE"].DisplayIndex = 7;
                    DgvOrderSubmited.Columns["NET_AMOUNT"].ReadOnly = true;
                    DgvOrderSubmited.Columns["NET_AMOUNT"].DefaultCellStyle.Format = "0.00##";
                    DgvOrderSubmited.Columns["NET_AMOUNT"].HeaderText = "Net Amount";
                    DgvOrderSubmited.Columns["NET_AMOUNT"].DisplayIndex = 8;
                    DgvOrderSubmited.Columns["VAT_AMOUNT"].ReadOnly = true;
                    DgvOrderSubmited.Columns["VAT_AMOUNT"].HeaderText = "Vat Amount";
                    DgvOrderSubmited.Columns["VAT_AMOUNT"].DefaultCellStyle.Format = "0.00##";
                    DgvOrderSubmited.Columns["VAT_AMOUNT"].DisplayIndex = 9;
                    DgvOrderSubmited.Columns["TOTAL_AMOUNT"].ReadOnly = true;
                    DgvOrderSubmited.Columns["TOTAL_AMOUNT"].HeaderText = "Total Amount";
                    DgvOrderSubmited.Columns["TOTAL_AMOUNT"].DefaultCellStyle.Format = "0.00##";
                    DgvOrderSubmited.Columns["TOTAL_AMOUNT"].DisplayIndex = 10;
                    DgvOrderSubmited.Columns["Delete"].DisplayIndex = DgvOrderSubmited.Columns.Count - 1;
                    DgvOrderSubmited.Refresh();
                    // For an invoiced order, partly delivered lines are revalued at the invoiced
                    // quantity, and cancelled lines are set to zero. Price 5 with 6 of 10 invoiced
                    // and VAT 20 gives net 30.00, VAT 6.00 and total 36.00.
                    if (Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["STATUS"].Value) ==
                        "Invoiced")
                    {
                        for (int index = 0; index < DgvOrderSubmited.RowCount; index++)
                        {
                            if (DgvOrderSubmited.Rows[index].Cells["STATUS"].Value.ToString() == "Partially Delivered")
                            {
                                var subPrice = Convert.ToDouble(dtordersubmit.Rows[index]["LIST_PRICE"]) *
                                               Convert.ToDouble(dtordersubmit.Rows[index]["InvoicedQty"]);
                                var subTax = subPrice *
                                             (Convert.ToDouble(dtordersubmit.Rows[index]["Vat"]) / 100);
                                DgvOrderSubmited.Rows[index].Cells["NET_AMOUNT"].Value = Math.Round(subPrice, 2);
                                DgvOrderSubmited.Rows[index].Cells["VAT_AMOUNT"].Value = Math.Round(subTax, 2);
                                DgvOrderSubmited.Rows[index].Cells["TOTAL_AMOUNT"].Value =
                                    Math.Round((subPrice + subTax), 2);
                            }
                            else if (DgvOrderSubmited.Rows[index].Cells["STATUS"].Value.ToString() == "Cancelled")
                            {
                                DgvOrderSubmited.Rows[index].Cells["NET_AMOUNT"].Value = 0;
                                DgvOrderSubmited.Rows[index].Cells["VAT_AMOUNT"].Value = 0;
                                DgvOrderSubmited.Rows[index].Cells["TOTAL_AMOUNT"].Value = 0;
                            }
                        }
                    }
                    SetTotalSubmit();
                    // An order still "Not Transmitted" shows availability and the Save and
                    // Transmit buttons and hides the order number, order date and invoiced
                    // quantity; any other status does the reverse.
                    if (Convert.ToString(DgvOrderNoSubmit.CurrentRow.Cells["STATUS"].Value) ==
                        "Not Transmitted")
                    {
                        DgvOrderSubmited.Columns["ORDER_DATE"].Visible = false;
                        DgvOrderSubmited.Columns["ORDER_NO"].Visible = false;
                        DgvOrderSubmited.Columns["InvoicedQty"].Visible = false;
                        DgvOrderSubmited.Columns["AVAILABLE"].Visible = true;
                        btnTransmit_Submit.Visible = true;
                        btnSave_Submit.Visible = true;
                    }
                    else
                    {
                        DgvOrderSubmited.Columns["ORDER_DATE"].Visible = true;
                        DgvOrderSubmited.Columns["ORDER_NO"].Visible = true;
                        DgvOrderSubmited.Columns["InvoicedQty"].Visible = true;
                        DgvOrderSubmited.Columns["AVAILABLE"].Visible = false;
                        btnTransmit_Submit.Visible = false;
                        btnSave_Submit.Visible = false;
                    }
                }
                else
                {
                    // An empty result leaves the grid as it was and only shows this message.
                    MessageBox.Show("Order Does Not Exist", "Customer Order");
                }
                SubmitcolumnIndex = DgvOrderNoSubmit.CurrentCell.ColumnIndex;
            }
            catch (CommunicationException communicationEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("LoadSOPGridSubmite:CommunicationException " + communicationEx,
                        MethodBase.GetCurrentMethod().Name, Text, Application.ProductName, EventLogEntryType.Error);
                }
                DgvOrderNoSubmit.CurrentRow.Cells[SubmitcolumnIndex].Selected = true;
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Sums the order table's three amount columns into the first tab's footer. Compute ignores
        /// deleted rows. With no rows the sum is DBNull, which Convert.ToString turns into an empty
        /// string, so TryParse leaves 0 and the box shows "0.00"; lines of 10.00 and 37.50 show
        /// "47.50".
        /// </summary>
        private void SetTotal()
        {
            try
            {
                DataTable dtmaterial = (DataTable) GrdMaterialDetail.DataSource;
                double.TryParse(Convert.ToString(dtmaterial.Compute("sum(NetAmount)", "")), out double netTotal);
                TxtTotalNetAmount.Text = $"{netTotal:0.00}";
                double.TryParse(Convert.ToString(dtmaterial.Compute("sum(VatAmount)", "")), out double vatTotal);
                TxtTotalVAT.Text = $"{vatTotal:0.00}";
                double.TryParse(Convert.ToString(dtmaterial.Compute("sum(TotalAmount)", "")), out double grossTotal);
                TxtTotalGrossAmount.Text = $"{grossTotal:0.00}";
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Same summing for the history tab's lines table and footer boxes; an empty table also
        /// shows "0.00".
        /// </summary>
        private void SetTotalSubmit()
        {
            try
            {
                DataTable dtmaterial = (DataTable) DgvOrderSubmited.DataSource;
                double.TryParse(Convert.ToString(dtmaterial.Compute("sum(NET_AMOUNT)", "")), out double netTotal);
                Txb_TotalNetAmount_Submitted.Text = $"{netTotal:0.00}";
                double.TryParse(Convert.ToString(dtmaterial.Compute("sum(VAT_AMOUNT)", "")), out double vatTotal);
                Txb_TotalVat_Submitted.Text = $"{vatTotal:0.00}";
                double.TryParse(Convert.ToString(dtmaterial.Compute("sum(TOTAL_AMOUNT)", "")), out double grossTotal);
                Txb_TotalGrossAmount_Submitted.Text = $"{grossTotal:0.00}";
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
        }

        /// <summary>
        /// Opens frmBackOrder for the selected account as a modal dialog. When it returns OK, each
        /// row of its dt table becomes a new order line with quantity 1 and computed amounts. It
        /// needs the order grid to be bound to the table built by LoadSOPGrid.
        /// </summary>
        public void btnBackorderFun()
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                var backOrder = new frmBackOrder(Cmb_Account.Text);
                // When the dialog closes, this form is enabled again.
                backOrder.Closed += (s,
                    args) => { Enabled = true; };
                if (backOrder.ShowDialog() == DialogResult.OK)
                {
                    var dtmaterial = (DataTable) GrdMaterialDetail.DataSource;
                    // These rows are added without the description check used by AddDatainGrid,
                    // and the totals are recomputed after each row.
                    for (int i = 0; i < backOrder.dt.Rows.Count; i++)
                    {
                        DataRow row = dtmaterial.NewRow();
                        row["Part_No"] = Convert.ToString(backOrder.dt.Rows[i]["Part_No"]);
                        row["Qty"] = 1;
                        row["StockLimit"] = Convert.ToString(backOrder.dt.Rows[i]["StockLimit"]);
                        row["Description"] = Convert.ToString(backOrder.dt.Rows[i]["Description"]);
                        row["Availiable"] = Convert.ToString(backOrder.dt.Rows[i]["Availiable"]);
                        row["Price"] = Convert.ToString(backOrder.dt.Rows[i]["Price"]);
                        row["OuterSize"] = Convert.ToString(backOrder.dt.Rows[i]["OuterSize"]);
                        row["Vat"] = Convert.ToString(backOrder.dt.Rows[i]["Vat"]);
                        var netAmount = Convert.ToDouble(row["Price"]) * Convert.ToDouble(row["Qty"]);
                        var vatAmount = netAmount * (Convert.ToDouble(row["Vat"]) / 100);
                        row["VatAmount"] = Math.Round(vatAmount, 2);
                        row["NetAmount"] = Math.Round(netAmount, 2);
                        row["TotalAmount"] = Math.Round(netAmount + vatAmount, 2);
                        dtmaterial.Rows.Add(row);
                        GrdMaterialDetail.DataSource = dtmaterial;
                        SetTotal();
                    }
                }
                // A form shown as a dialog is not disposed when it closes.
                backOrder.Dispose();
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// History-tab version of selectDownRow: moves GrdSearchSubmit's selection one row down in
        /// the same column and stops at the last row.
        /// </summary>
        private void selectDownRowsubmit()
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                DataGridView dgv = GrdSearchSubmit;
                int rowcount = dgv.Rows.Count;
                int rowIndex = dgv.SelectedCells[0].OwningRow.Index;
                if (rowIndex == rowcount - 1)
                    return;
                int colIndex = dgv.SelectedCells[0].OwningColumn.Index;
                dgv.Rows[rowIndex + 1].Cells[colIndex].Selected = true;
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, Text, Application.ProductName,
                    EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        #endregion
    }
}
