/*
 * Shows one account's back-ordered products in a grid that has a leading tick-box column and a
 * header check box that ticks every row. On load, the grid is bound from the web service, and each
 * row's availability, price and VAT are then refreshed by one product search per row. Delete
 * removes ticked rows through the service and reloads the grid. Move builds the field dt from
 * ticked, available rows with net, VAT and total amounts, removes those products from the back
 * order, and lists the ticked rows that are unavailable. The hidden account text box, set by the
 * constructor, supplies the account for every service call.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using BelneZo.LiveService;
using System.ServiceModel;
using System.Diagnostics;
using System.Reflection;

namespace BelneZo
{
    public partial class frmBackOrder : Form
    {
        /// <summary>
        /// One SOAP client per form, shared by every service call below.
        /// </summary>
        Service1SoapClient WebService = new Service1SoapClient();
        public string AccountNo = "";
        public object dgvCustOrd = null;
        /// <summary>
        /// Filled by the move action with the moved rows; public so code holding the form can read
        /// it after the form returns OK.
        /// </summary>
        public DataTable dt = new DataTable();

        public frmBackOrder()
        {
            InitializeComponent();
        }
        #region Events
        /// <summary>
        /// Order matters here: the tick-box column is inserted before binding, so it stays at index
        /// 0 and Cells[0] in the handlers below is always the tick box.
        /// </summary>
        private void frmBackOrder_Load(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                CheckBox();
                BackOrderBind();
            }
            catch (Exception ex)
            {
                // Errors are only logged, with the method name, form title and product name, and
                // the form still opens.
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        private void checkboxHeader_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                for (int i = 0; i < dgvBackOrder.RowCount; i++)
                {
                    // Every row takes the header box's state; the box is found by the name set in
                    // CheckBox().
                    dgvBackOrder[0, i].Value = ((CheckBox)dgvBackOrder.Controls.Find("checkboxHeader", true)[0]).Checked;
                }
                // Commits the current cell's edit so its shown value matches the new state.
                dgvBackOrder.EndEdit();
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        private void btn_MoveOrder_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                bool deleteSet = false;
                int SelectCount = 0;
                int ProdNo = 0;
                // This first pass only counts ticked rows, to choose between the confirmation
                // prompt and the "select" message.
                for (int i = 0; i < dgvBackOrder.Rows.Count; i++)
                {
                    if (Convert.ToBoolean(dgvBackOrder.Rows[i].Cells[0].Value))
                    {
                        SelectCount++;
                    }
                }
                if (SelectCount > 0)
                {
                    DialogResult result = MessageBox.Show("do you want to move selected prodcut?", "Customer Order", System.Windows.Forms.MessageBoxButtons.YesNo);
                    if (result == DialogResult.Yes)
                    {
                        // Rows and columns are cleared first so a second move on the same form does
                        // not hand on the first move's rows, nor add columns that already exist,
                        // which DataTable rejects with an exception.
                        if (dt.Columns.Count > 0)
                        {
                            dt.Rows.Clear();
                            dt.Columns.Clear();
                        }

                        dt.Columns.Add("Part_No", typeof(string));
                        dt.Columns.Add("Description", typeof(string));
                        dt.Columns.Add("Qty", typeof(int));
                        dt.Columns.Add("StockLimit", typeof(int));
                        dt.Columns.Add("Availiable", typeof(string));
                        dt.Columns.Add("Price", typeof(float));
                        dt.Columns.Add("OuterSize", typeof(int));
                        dt.Columns.Add("NetAmount", typeof(float));
                        dt.Columns.Add("Vat", typeof(float));
                        dt.Columns.Add("VatAmount", typeof(float));
                        dt.Columns.Add("TotalAmount", typeof(float));

                        // One extra slot holds the "Product Not Available" heading. Each
                        // unavailable row adds one entry and the first also adds the heading, so n
                        // unavailable rows need n + 1 slots, at most SelectCount + 1. For example,
                        // 3 ticked rows that are all unavailable give the heading plus (1), (2)
                        // and (3).
                        SelectCount = SelectCount + 1;
                        string[] message = new string[SelectCount];
                        int msgcount = 0;

                        for (int i = 0; i < dgvBackOrder.Rows.Count; i++)
                        {
                            if (Convert.ToBoolean(dgvBackOrder.Rows[i].Cells[0].Value))
                            {
                                // Only rows whose AVAILABLE cell is exactly "Y" are moved; any
                                // other value, including an empty one, goes to the unavailable
                                // list.
                                if (Convert.ToString(dgvBackOrder.Rows[i].Cells["AVAILABLE"].Value) == "Y")
                                {
                                    DataRow dr = dt.NewRow();
                                    dr["Part_No"] = Convert.ToString(dgvBackOrder.Rows[i].Cells["CATALOG_NO"].Value);
                                    // Every moved product starts with quantity 1, whatever the
                                    // back order's QUANTITY column holds.
                                    dr["Qty"] = 1;
                                    object stockqty = dgvBackOrder.Rows[i].Cells["STOCK_LIMIT"].Value;
                                    // A null stock limit in the bound table arrives as DBNull and
                                    // is stored as 0.
                                    if (!(stockqty is DBNull))
                                    {
                                        dr["StockLimit"] = Convert.ToInt32(dgvBackOrder.Rows[i].Cells["STOCK_LIMIT"].Value);
                                    }
                                    else
                                    {
                                        dr["StockLimit"] = 0;
                                    }
                                    dr["Description"] = Convert.ToString(dgvBackOrder.Rows[i].Cells["CATALOG_DESC"].Value);
                                    dr["Availiable"] = Convert.ToString(dgvBackOrder.Rows[i].Cells["AVAILABLE"].Value);
                                    dr["Price"] = Convert.ToString(dgvBackOrder.Rows[i].Cells["LIST_PRICE"].Value);
                                    dr["OuterSize"] = Convert.ToString(dgvBackOrder.Rows[i].Cells["OUTER_SIZE"].Value);
                                    dr["Vat"] = Convert.ToString(dgvBackOrder.Rows[i].Cells["VAT"].Value);

                                    // Amounts are read back from the typed row, so price and VAT
                                    // pass through the float columns. For example, price 10.00 and
                                    // VAT 20 give net 10, VAT amount 2 and total 12.
                                    double net = Convert.ToDouble(dr["Price"]) * Convert.ToDouble(dr["Qty"]);
                                    double vatAmount = net * (Convert.ToDouble(dr["Vat"]) / 100);

                                    // Each amount is rounded to 2 places on its own, and the total
                                    // is rounded from the unrounded sum.
                                    dr["VatAmount"] = Math.Round(vatAmount, 2);
                                    dr["NetAmount"] = Math.Round(net, 2);
                                    dr["TotalAmount"] = Math.Round((net + vatAmount), 2);

                                    dt.Rows.Add(dr);

                                    // The product is removed from the back order right after its
                                    // row is added. If removal fails, the row still stays in dt
                                    // and the loop carries on.
                                    deleteSet = WebService.DeleteBackOrder(txb_AccountNoBack.Text, Convert.ToString(dgvBackOrder.Rows[i].Cells["CATALOG_NO"].Value));

                                    if (!deleteSet)
                                    {
                                        MessageBox.Show("Delete Failed.", "Delete");
                                    }
                                }
                                else
                                {
                                    // The heading is written only before the first unavailable
                                    // row, and ProdNo numbers those rows from 1.
                                    if (ProdNo == 0)
                                    {
                                        message[msgcount++] = "Product Not Available";
                                    }
                                    ProdNo = ProdNo + 1;
                                    message[msgcount++] = "(" + ProdNo + ") " + Convert.ToString(dgvBackOrder.Rows[i].Cells["CATALOG_DESC"].Value);
                                }
                            }
                        }
                        // Only the filled slots are joined, so unused array entries add nothing.
                        string messages = String.Join(Environment.NewLine, message, 0, msgcount);
                        // Any unavailable rows are listed first. When dt holds moved rows the
                        // form's DialogResult becomes OK, which closes the form when it was shown
                        // as a dialog, so they go into the order. With only unavailable rows the
                        // form stays open.
                        if (messages.Length > 2)
                        {
                            MessageBox.Show(messages, "Product");
                        }
                        if (dt.Rows.Count > 0)
                        {
                            this.DialogResult = DialogResult.OK;
                        }
                        FrmCustomerOrders objFrm = new FrmCustomerOrders(dt);
                    }
                    // Returning here still runs the finally block, which clears every tick.
                    if (result == DialogResult.No)
                    {
                        return;
                    }
                }
                else
                {
                    MessageBox.Show("please select prodcut to move", "Customer Order");
                }

            }
            catch (CommunicationException commEx)
            {
                // Communication failures are shown and logged only when the helper finds an
                // internet connection; otherwise nothing is reported.
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("btn_MoveOrder_Click:CommunicationException: " + commEx.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
                }

            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
                // All ticks are cleared on every outcome, including No and errors, so the next
                // action starts from an empty selection.
                for (int i = 0; i < dgvBackOrder.RowCount; i++)
                {
                    dgvBackOrder[0, i].Value = false;
                }
                dgvBackOrder.EndEdit();

            }
        }

        private void btn_Delete_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                int SelectCount = 0;
                for (int i = 0; i < dgvBackOrder.Rows.Count; i++)
                {
                    if (Convert.ToBoolean(dgvBackOrder.Rows[i].Cells[0].Value))
                    {
                        SelectCount++;
                    }
                }
                if (SelectCount > 0)
                {
                    DialogResult result = MessageBox.Show("Do you want to delete selected product?", "Customer Order", System.Windows.Forms.MessageBoxButtons.YesNo);
                    if (result == DialogResult.Yes)
                    {
                        // Deletes the ticked rows, then reloads the grid from the service so
                        // removed products disappear and the rest are refreshed again.
                        backorderDelete();
                        BackOrderBind();
                    }
                    if (result == DialogResult.No)
                    {
                        return;
                    }
                }

                else
                {
                    MessageBox.Show("please select product to delete", "Customer Order");
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }

        }

        private void dgvBackOrder_KeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                // Enter is swallowed so it does not move the grid's current row.
                if (e.KeyData == Keys.Enter)
                {
                    e.SuppressKeyPress = true;
                }
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }
        #endregion Events

        /// <summary>
        /// The account number goes only into the hidden text box, which every service call reads;
        /// an empty argument leaves the box empty.
        /// </summary>
        public frmBackOrder(string AccountNo)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                InitializeComponent();
                if (AccountNo != "")
                {
                    txb_AccountNoBack.Text = AccountNo;
                }
            }

            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Adds an unbound tick-box column at index 0 and lays a separate header check box over
        /// that column's header cell.
        /// </summary>
        private void CheckBox()
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                dgvBackOrder.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;
                DataGridViewCheckBoxColumn ColCheckbox = new DataGridViewCheckBoxColumn();
                ColCheckbox.Width = 30;
                ColCheckbox.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                dgvBackOrder.Columns.Insert(0, ColCheckbox);
                // Row index -1 gives the header cell's rectangle. X then moves right by a quarter
                // of its width using integer division, so a 30 px cell gives 7. Because Rectangle
                // is a struct, Location then reflects the new X.
                Rectangle rect = dgvBackOrder.GetCellDisplayRectangle(0, -1, true);
                rect.X = rect.Location.X + rect.Width / 4;
                CheckBox checkboxHeader = new CheckBox();
                checkboxHeader.Name = "checkboxHeader";
                checkboxHeader.Size = new Size(18, 18);
                checkboxHeader.Location = rect.Location;
                checkboxHeader.CheckedChanged += new EventHandler(checkboxHeader_CheckedChanged);
                // The box is added to the grid's own controls so the header handler can find it by
                // name with Controls.Find.
                dgvBackOrder.Controls.Add(checkboxHeader);
            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Loads the account's back orders from the service and binds them, using a local table
        /// that is separate from the move table field.
        /// </summary>
        private void BackOrderBind()
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                DataTable dt = WebService.BackOrderBind(txb_AccountNoBack.Text);
                dgvBackOrder.DataSource = dt;
                // These column names must exist in the service's table. A missing one throws, and
                // the exception is logged, which skips the rest of the setup.
                dgvBackOrder.Columns["Id"].Visible = false;
                dgvBackOrder.Columns["CUSTOMER_NO"].Visible = false;
                dgvBackOrder.Columns["CATALOG_NO"].Visible = false;

                dgvBackOrder.Columns["AVAILABLE"].ReadOnly = true;
                dgvBackOrder.Columns["AVAILABLE"].HeaderText = "Available";

                dgvBackOrder.Columns["QUANTITY"].Visible = false;

                dgvBackOrder.Columns["CATALOG_DESC"].ReadOnly = true;
                dgvBackOrder.Columns["CATALOG_DESC"].HeaderText = "Description";

                dgvBackOrder.Columns["OUTER_SIZE"].Visible = false;

                dgvBackOrder.Columns["BACK_ORDER_DATE"].ReadOnly = true;
                dgvBackOrder.Columns["BACK_ORDER_DATE"].HeaderText = "Back Order Date";
                dgvBackOrder.Columns["BACK_ORDER_DATE"].Visible = false;

                dgvBackOrder.Columns["LIST_PRICE"].ReadOnly = true;
                // Shows 2 to 4 decimals: 12.5 shows as 12.50 and 12.34567 as 12.3457.
                dgvBackOrder.Columns["LIST_PRICE"].DefaultCellStyle.Format = "0.00##";
                dgvBackOrder.Columns["LIST_PRICE"].HeaderText = "Price";
                dgvBackOrder.Columns["STOCK_LIMIT"].Visible = false;
                dgvBackOrder.Columns["VAT"].Visible = false;

                dgvBackOrder.Refresh();
                // columnUpdate and the current-cell step need at least one row; Rows[0] would
                // throw on an empty grid.
                if (dgvBackOrder.Rows.Count > 0)
                {
                    columnUpdate();
                    // Puts focus on the first row's tick box.
                    dgvBackOrder.CurrentCell = dgvBackOrder.Rows[0].Cells[0];
                }

            }
            catch (CommunicationException commEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("BackOrderBind:CommunicationException: " + commEx.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
                }

            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Sends one delete per ticked row and reports each failure separately.
        /// </summary>
        private void backorderDelete()
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                bool backorderDel = false;
                for (int i = 0; i < dgvBackOrder.Rows.Count; i++)
                {
                    if (Convert.ToBoolean(dgvBackOrder.Rows[i].Cells[0].Value))
                    {
                        backorderDel = WebService.DeleteBackOrder(txb_AccountNoBack.Text, Convert.ToString(dgvBackOrder.Rows[i].Cells["CATALOG_NO"].Value));
                        if (!backorderDel)
                        {
                            MessageBox.Show("delete failed.", "Delete");
                        }
                    }
                }
                // Only the last call's result decides this message. For example, if the last
                // ticked row succeeds after an earlier failure, both "delete failed." and "product
                // deleted." appear.
                if (backorderDel)
                {
                    MessageBox.Show("product deleted.", "Delete");
                }
            }
            catch (CommunicationException commEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("backorderDelete:CommunicationException: " + commEx.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
                }

            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }

        }

        /// <summary>
        /// Refreshes availability, price and VAT for each row with a product search on the row's
        /// description, making one service call per row and taking the first result row.
        /// </summary>
        public void columnUpdate()
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;
                for (int i = 0; i < dgvBackOrder.RowCount; i++)
                {
                    // A row whose search finds nothing keeps its bound values; the rows after it
                    // are still refreshed.
                    DataTable dt1 = WebService.SearchProduct(txb_AccountNoBack.Text, dgvBackOrder.Rows[i].Cells["CATALOG_DESC"].Value.ToString());
                    if (dt1.Rows.Count == 0)
                        continue;
                    dgvBackOrder.Rows[i].Cells["Available"].Value = dt1.Rows[0]["Availiable"];
                    dgvBackOrder.Rows[i].Cells["LIST_PRICE"].Value = dt1.Rows[0]["Price"];
                    dgvBackOrder.Rows[i].Cells["Vat"].Value = dt1.Rows[0]["Vat"];
                }
            }
            catch (CommunicationException commEx)
            {
                if (MyHelperClass.CheckForInternetConnection())
                {
                    MessageBox.Show("Something went wrong, please contact the application owner");
                    Log.Log.WriteLog("columnUpdate:CommunicationException: " + commEx.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
                }

            }
            catch (Exception ex)
            {
                Log.Log.WriteLog(ex.ToString(), MethodBase.GetCurrentMethod().Name, this.Text, Application.ProductName, EventLogEntryType.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

    }
}
