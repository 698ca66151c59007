/*
 * Stand-in for the order web service: the operations of Service1Soap that the Customer Orders
 * program calls, on tables held in memory. A value that can't be stored (text where a number
 * belongs) throws, which the client sees as a fault, as it would from the real service.
 */
using System;
using System.Data;
using System.Linq;
using System.ServiceModel;
using BelneZo.LiveService;

namespace LiveService
{
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Single,
        UseSynchronizationContext = false)]
    public class OrderService : Service1Soap
    {
        private readonly DataSet data = new DataSet("OrderData");

        public OrderService(string seedFile)
        {
            AddTable("Accounts", "EMAIL CUSTOMER_NO NAME POST_CODE ADDRESS");
            AddTable("Products", "Part_No Description Availiable Price:decimal OuterSize:int Vat:decimal StockLimit:int");
            AddTable("Headers", "ID:int REQUEST_NO:int CUSTOMER_NO REQUEST_DATE ORDER_NO ORDER_DATE STATUS StatusP AutoCancellationDays:int");
            AddTable("Lines", "Id:int REQUEST_NO:int CUSTOMER_NO ORDER_NO ORDER_DATE CATALOG_NO CATALOG_DESC AVAILABLE STATUS QUANTITY:int InvoicedQty:int LIST_PRICE:decimal NET_AMOUNT:decimal VAT:decimal VAT_AMOUNT:decimal TOTAL_AMOUNT:decimal STOCK_LIMIT:int OUTER_SIZE:int PRODUCT_ADD_DATE TOTAL_VAT:decimal TOTAL_NET_AMOUNT:decimal TOTAL_GROSS_AMOUNT:decimal DeleteCount:int");
            AddTable("BackOrders", "Id:int CUSTOMER_NO CATALOG_NO CATALOG_DESC AVAILABLE QUANTITY:int OUTER_SIZE:int BACK_ORDER_DATE LIST_PRICE:decimal STOCK_LIMIT:int VAT:decimal");
            data.ReadXml(seedFile, XmlReadMode.IgnoreSchema);
            data.AcceptChanges();
        }

        private void AddTable(string name, string columns)
        {
            var table = data.Tables.Add(name);
            foreach (var column in columns.Split(' ').Select(c => c.Split(':')))
                table.Columns.Add(column[0], column.Length == 1 ? typeof(string) : column[1] == "int" ? typeof(int) : typeof(decimal));
        }

        private static string Today()
        {
            return DateTime.Today.ToString("dd-MMM-yyyy");
        }

        private static int NextId(DataTable table, string column)
        {
            object max = table.Compute("MAX(" + column + ")", "");
            return max is DBNull ? 1 : Convert.ToInt32(max) + 1;
        }

        /// <summary>Rows of a table whose columns equal the given values, pairwise.</summary>
        private DataRow[] Find(string table, params string[] columnsAndValues)
        {
            return data.Tables[table].Rows.Cast<DataRow>().Where(row =>
                Enumerable.Range(0, columnsAndValues.Length / 2).All(i =>
                    Convert.ToString(row[columnsAndValues[2 * i]]) == columnsAndValues[2 * i + 1])).ToArray();
        }

        /// <summary>A copy of the rows with the named columns only, in that order.</summary>
        private static DataTable Result(DataTable table, DataRow[] rows, string columns)
        {
            var result = table.Clone();
            foreach (var row in rows)
                result.ImportRow(row);
            return result.DefaultView.ToTable(table.TableName, false, columns.Split(' '));
        }

        private static bool Delete(DataRow[] rows)
        {
            foreach (var row in rows)
                row.Delete();
            rows.FirstOrDefault()?.Table.AcceptChanges();
            return rows.Length > 0;
        }

        public DataTable LoadAccount(string Email)
        {
            var accounts = data.Tables["Accounts"];
            var result = new DataTable("Accounts");
            result.Columns.Add("CUSTOMER_NO");
            result.Columns.Add("CUSTOMER_NO1");
            result.Columns.Add("DETAIL");
            foreach (var row in accounts.Rows.Cast<DataRow>().Where(r =>
                         string.Equals(Convert.ToString(r["EMAIL"]), Email, StringComparison.OrdinalIgnoreCase)))
                result.Rows.Add(row["CUSTOMER_NO"], row["CUSTOMER_NO"],
                    string.Join("~", row["CUSTOMER_NO"], row["NAME"], row["POST_CODE"], row["ADDRESS"]));
            return result;
        }

        public DataTable SearchProduct(string AccountNo, string PartNo)
        {
            var products = data.Tables["Products"];
            var text = PartNo ?? "";
            var rows = Find("Accounts", "CUSTOMER_NO", AccountNo).Length == 0
                ? new DataRow[0]
                : products.Rows.Cast<DataRow>().Where(r =>
                    Convert.ToString(r["Part_No"]).IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0 ||
                    Convert.ToString(r["Description"]).IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0).ToArray();
            return Result(products, rows, "Part_No Description Availiable Price OuterSize Vat StockLimit");
        }

        public DataTable cmbAccountSelectedIndexChanged()
        {
            var result = new DataTable("RequestNo");
            result.Columns.Add("REQUEST_NO", typeof(int));
            result.Rows.Add(NextId(data.Tables["Headers"], "REQUEST_NO"));
            return result;
        }

        public bool SaveMainTabHeader(string RequestNo, string AccountNo, string Status)
        {
            var headers = data.Tables["Headers"];
            if (Find("Headers", "REQUEST_NO", RequestNo).Length > 0)
                return false;
            var row = headers.NewRow();
            row["ID"] = NextId(headers, "ID");
            row["REQUEST_NO"] = RequestNo;
            row["CUSTOMER_NO"] = AccountNo;
            row["REQUEST_DATE"] = Today();
            row["STATUS"] = Status;
            row["StatusP"] = Status;
            row["AutoCancellationDays"] = 7;
            headers.Rows.Add(row);
            return true;
        }

        public bool SaveMainTab(string RequestNo, string AccountNo, string CatalogNo, string Catalog, string Available,
            string Quantity, string ListPrice, string NetAmount, string Vat, string VatAmount, string TotalAmount,
            string TotalNetAmount, string TotalVat, string TotalGrossAmount, string Status, string StockLimit)
        {
            if (Find("Headers", "REQUEST_NO", RequestNo, "CUSTOMER_NO", AccountNo).Length == 0)
                return false;
            var lines = data.Tables["Lines"];
            var row = lines.NewRow();
            row["Id"] = NextId(lines, "Id");
            row["REQUEST_NO"] = RequestNo;
            row["CUSTOMER_NO"] = AccountNo;
            row["PRODUCT_ADD_DATE"] = Today();
            row["InvoicedQty"] = 0;
            row["DeleteCount"] = 0;
            row["OUTER_SIZE"] = Find("Products", "Part_No", CatalogNo).Select(p => p["OuterSize"]).FirstOrDefault() ?? 0;
            SetLine(row, Available, CatalogNo, Catalog, Quantity, ListPrice, NetAmount, Vat, VatAmount, TotalAmount,
                TotalNetAmount, TotalVat, TotalGrossAmount, Status, StockLimit);
            lines.Rows.Add(row);
            return true;
        }

        private static void SetLine(DataRow row, string available, string catalogNo, string description, string quantity,
            string price, string netAmount, string vat, string vatAmount, string totalAmount, string totalNet,
            string totalVat, string totalGross, string status, string stockLimit)
        {
            row["AVAILABLE"] = available;
            row["CATALOG_NO"] = catalogNo;
            row["CATALOG_DESC"] = description;
            row["QUANTITY"] = quantity;
            row["LIST_PRICE"] = price;
            row["NET_AMOUNT"] = netAmount;
            row["VAT"] = vat;
            row["VAT_AMOUNT"] = vatAmount;
            row["TOTAL_AMOUNT"] = totalAmount;
            row["TOTAL_NET_AMOUNT"] = totalNet;
            row["TOTAL_VAT"] = totalVat;
            row["TOTAL_GROSS_AMOUNT"] = totalGross;
            row["STATUS"] = status;
            row["STOCK_LIMIT"] = stockLimit;
        }

        public DataTable LoadOrderSubmit(string AccountNoSubmitted)
        {
            var rows = Find("Headers", "CUSTOMER_NO", AccountNoSubmitted).OrderByDescending(r => (int) r["ID"]).ToArray();
            return Result(data.Tables["Headers"], rows,
                "ID REQUEST_NO REQUEST_DATE ORDER_NO ORDER_DATE STATUS StatusP AutoCancellationDays");
        }

        public DataTable DgvOrderNoSubmitCellDoubleClick(string CustomerNo, string DgvOrderNoSubmit_RequestNo,
            string DgvOrderNoSubmit_requestDate)
        {
            var rows = Find("Lines", "CUSTOMER_NO", CustomerNo, "REQUEST_NO", DgvOrderNoSubmit_RequestNo);
            return Result(data.Tables["Lines"], rows,
                "Id ORDER_NO ORDER_DATE CATALOG_NO CATALOG_DESC AVAILABLE STATUS QUANTITY InvoicedQty LIST_PRICE " +
                "NET_AMOUNT VAT VAT_AMOUNT TOTAL_AMOUNT STOCK_LIMIT OUTER_SIZE PRODUCT_ADD_DATE TOTAL_VAT " +
                "TOTAL_NET_AMOUNT DeleteCount");
        }

        public bool UpSubmitStatus(string DgvOrderNoSubmit_RequestNo, string AccountNoSubmit, string DgvOrderNoSubmit__Id,
            string Status)
        {
            var rows = Find("Headers", "REQUEST_NO", DgvOrderNoSubmit_RequestNo, "CUSTOMER_NO", AccountNoSubmit,
                "ID", DgvOrderNoSubmit__Id);
            foreach (var row in rows)
                row["STATUS"] = Status;
            return rows.Length > 0;
        }

        public bool SaveSubmitSelUpIn(string AccountSubmit, string DgvOrderNoSubmit_RequestNo, string DgvOrderSubmit_Available,
            string DgvOrderSubmit_PartNo, string DgvOrderSubmit_Description, string DgvOrderSubmit_Id, string DgvOrderSubmit_Qty,
            string DgvOrderSubmit_Price, string DgvOrderSubmit_NetAmount, string DgvOrderSubmit_Vat,
            string DgvOrderSubmit_VatAmount, string DgvOrderSubmit_TotalAmount, string TotalNetAmount_Submit,
            string TotalVat_Submit, string TotalGrossAmount_Submit, string Status, string StockLimit)
        {
            // A line added on the history tab has no Id until the lines are loaded again: it is found by its part
            // number, which the program allows once per order.
            var row = (string.IsNullOrEmpty(DgvOrderSubmit_Id)
                ? Find("Lines", "CUSTOMER_NO", AccountSubmit, "REQUEST_NO", DgvOrderNoSubmit_RequestNo, "CATALOG_NO", DgvOrderSubmit_PartNo)
                : Find("Lines", "CUSTOMER_NO", AccountSubmit, "REQUEST_NO", DgvOrderNoSubmit_RequestNo, "Id", DgvOrderSubmit_Id))
                .FirstOrDefault();
            if (row == null)
                return SaveMainTab(DgvOrderNoSubmit_RequestNo, AccountSubmit, DgvOrderSubmit_PartNo, DgvOrderSubmit_Description,
                    DgvOrderSubmit_Available, DgvOrderSubmit_Qty, DgvOrderSubmit_Price, DgvOrderSubmit_NetAmount,
                    DgvOrderSubmit_Vat, DgvOrderSubmit_VatAmount, DgvOrderSubmit_TotalAmount, TotalNetAmount_Submit,
                    TotalVat_Submit, TotalGrossAmount_Submit, Status, StockLimit);
            SetLine(row, DgvOrderSubmit_Available, DgvOrderSubmit_PartNo, DgvOrderSubmit_Description, DgvOrderSubmit_Qty,
                DgvOrderSubmit_Price, DgvOrderSubmit_NetAmount, DgvOrderSubmit_Vat, DgvOrderSubmit_VatAmount,
                DgvOrderSubmit_TotalAmount, TotalNetAmount_Submit, TotalVat_Submit, TotalGrossAmount_Submit, Status, StockLimit);
            return true;
        }

        private const string NotTransmitted = "Not Transmitted";

        /// <summary>Only an order that is still "Not Transmitted" loses lines or its header.</summary>
        public bool DeleteSubmitted(string AccountNoSubmitted, string DgvOrderNoSubmit_RequestNo, string DgvOrderSubmited_Id)
        {
            if (Find("Headers", "CUSTOMER_NO", AccountNoSubmitted, "REQUEST_NO", DgvOrderNoSubmit_RequestNo, "STATUS", NotTransmitted).Length == 0)
                return false;
            Delete(Find("Lines", "CUSTOMER_NO", AccountNoSubmitted, "REQUEST_NO", DgvOrderNoSubmit_RequestNo, "Id", DgvOrderSubmited_Id));
            return true;
        }

        public bool DeleteSubmittedAll(string AccountNoSubmitted, string DgvOrderNoSubmit_RequestNo)
        {
            if (Find("Headers", "CUSTOMER_NO", AccountNoSubmitted, "REQUEST_NO", DgvOrderNoSubmit_RequestNo, "STATUS", NotTransmitted).Length == 0)
                return false;
            Delete(Find("Lines", "CUSTOMER_NO", AccountNoSubmitted, "REQUEST_NO", DgvOrderNoSubmit_RequestNo));
            return true;
        }

        public bool DeleteSubmitHeader(string AccountNoSubmit, string DgvOrderNoSubmit_RequestNo)
        {
            return Delete(Find("Headers", "CUSTOMER_NO", AccountNoSubmit, "REQUEST_NO", DgvOrderNoSubmit_RequestNo, "STATUS", NotTransmitted));
        }

        public bool OrderStoredPro(string RequestNoGen)
        {
            return Find("Headers", "REQUEST_NO", RequestNoGen, "STATUS", "Transmitted").Length > 0;
        }

        private const string BackOrderColumns =
            "Id CUSTOMER_NO CATALOG_NO CATALOG_DESC AVAILABLE QUANTITY OUTER_SIZE BACK_ORDER_DATE LIST_PRICE STOCK_LIMIT VAT";

        public DataTable BackOrderBind(string AccountNoBack)
        {
            return Result(data.Tables["BackOrders"], Find("BackOrders", "CUSTOMER_NO", AccountNoBack), BackOrderColumns);
        }

        public DataTable TotalBackOrder(string cmb_Account)
        {
            return BackOrderBind(cmb_Account);
        }

        public DataTable CheckBackOrder(string cmb_Account, string GrdSearch_PartNo)
        {
            return Result(data.Tables["BackOrders"],
                Find("BackOrders", "CUSTOMER_NO", cmb_Account, "CATALOG_NO", GrdSearch_PartNo), BackOrderColumns);
        }

        public bool BackOrderInsurt(string cmb_Account, string Dgv_PartNo, string Dgv_Description, string Dgv_Available,
            string Dgv_Price, string Dgv_OuterSize, string Dgv_Vat, string Stock_Limit)
        {
            var backOrders = data.Tables["BackOrders"];
            backOrders.Rows.Add(NextId(backOrders, "Id"), cmb_Account, Dgv_PartNo, Dgv_Description, Dgv_Available, 1,
                Dgv_OuterSize, Today(), Dgv_Price, Stock_Limit, Dgv_Vat);
            return true;
        }

        public bool DeleteBackOrder(string AccountNoBack, string dgvBackOrder_CatalogNo)
        {
            return Delete(Find("BackOrders", "CUSTOMER_NO", AccountNoBack, "CATALOG_NO", dgvBackOrder_CatalogNo));
        }

        public bool IsValidDatabaseConn(ref string err)
        {
            throw new NotSupportedException();
        }

        public bool Splash(out string zipUrl, string Version)
        {
            throw new NotSupportedException();
        }

        public DataTable Login(string txtUserId, string txtpassword)
        {
            throw new NotSupportedException();
        }
    }
}
