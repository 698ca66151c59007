extern alias stub;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Reflection;
using System.ServiceModel;
using System.Windows.Forms;
using BelneZo;

// The forms share one screen, one service port and the Log folder: one test at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace BelneZoTests
{
    /// <summary>
    /// Runs Customer Orders as Program.Main does, against the order-service stand-in on fresh seed
    /// data, and answers the modal windows it opens (message boxes, the back-order dialog) in turn.
    /// </summary>
    public class FormDriver : IDisposable
    {
        private const BindingFlags Members = BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;
        private static readonly string ServiceUrl = ConfigurationManager.AppSettings["ConnectionCheckUrl"];
        private static readonly string Seed = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Seed.xml");
        /// <summary>One stand-in serves the run; each test puts its data back to the seed.</summary>
        public static readonly RefusingService Service = new RefusingService(Seed);
        private static readonly FieldInfo DataField = typeof(stub::LiveService.OrderService).GetField("data", Members);
        private static ServiceHost host;
        private readonly Queue<Action<Form>> answers = new Queue<Action<Form>>();
        private readonly HashSet<Form> seen = new HashSet<Form>();
        private Exception error;
        private readonly Timer timer = new Timer { Interval = 20 };
        public readonly List<string> Messages = new List<string>();
        public readonly string LogFolder = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "belnezotest_" + Guid.NewGuid().ToString("N"));
        public FrmCustomerOrders Form;

        /// <summary>Stops the stand-in, as if the service could not be reached; the next test starts it again.</summary>
        public static void StopService()
        {
            host.Abort();
            host = null;
        }

        public FormDriver(string email)
        {
            // As Program.Main does: no synchronization context for the forms.
            WindowsFormsSynchronizationContext.AutoInstall = false;
            System.Threading.SynchronizationContext.SetSynchronizationContext(null);
            new Log.Log(LogFolder, "");
            timer.Tick += AnswerModals;
            timer.Start();
            if (host == null)
            {
                host = new ServiceHost(Service, new Uri(ServiceUrl));
                host.AddServiceEndpoint(typeof(stub::BelneZo.LiveService.Service1Soap), new BasicHttpBinding { MaxReceivedMessageSize = int.MaxValue }, "");
                host.Open();
            }
            DataField.SetValue(Service, DataField.GetValue(new stub::LiveService.OrderService(Seed)));
            Service.RefusedPart = null;
            typeof(FrmCustomerOrders).Assembly.GetType("BelneZo.Common").GetField("Username").SetValue(null, email);
        }

        /// <summary>The stand-in's tables, as the service holds them.</summary>
        public static DataSet Data
        {
            get { return (DataSet) DataField.GetValue(Service); }
        }

        public FrmCustomerOrders Start()
        {
            Form = new FrmCustomerOrders();
            Form.Show();
            Application.DoEvents();
            return Form;
        }

        /// <summary>The next modal windows get these answers, in order; unanswered ones get No.</summary>
        public void Answer(params DialogResult[] results)
        {
            foreach (var result in results)
                answers.Enqueue(form => form.DialogResult = result);
        }

        /// <summary>The next modal window is handed to this action.</summary>
        public void Then(Action<Form> action)
        {
            answers.Enqueue(action);
        }

        private void AnswerModals(object sender, EventArgs e)
        {
            foreach (var form in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible && !seen.Contains(f)).ToArray())
            {
                seen.Add(form);
                if (form.GetType().Name == "MessageBoxForm")
                    Messages.Add((string) form.GetType().GetField("msgbox_text", Members).GetValue(form));
                var answer = answers.Count > 0 ? answers.Dequeue() : f => f.DialogResult = DialogResult.No;
                // Run from the window's own loop, so that the windows it opens in turn are answered too.
                form.BeginInvoke((Action) (() =>
                {
                    try { answer(form); }
                    catch (Exception ex) { error = ex; form.DialogResult = DialogResult.Cancel; }
                }));
            }
        }

        public T Get<T>(string name, object owner = null)
        {
            owner = owner ?? Form;
            return (T) owner.GetType().GetField(name, Members).GetValue(owner);
        }

        public object Call(string method, params object[] args)
        {
            return CallOn(Form, method, args);
        }

        public object CallOn(object owner, string method, params object[] args)
        {
            var result = owner.GetType().GetMethod(method, Members).Invoke(owner, args);
            Application.DoEvents();
            return result;
        }

        public void SelectAccount(int index, string combo = "Cmb_Account")
        {
            Get<ComboBox>(combo).SelectedIndex = index;
            Application.DoEvents();
        }

        /// <summary>Raises an event on a control as the user's input would, through its On... method.</summary>
        public void Raise(Control control, string onEvent, EventArgs args)
        {
            control.GetType().GetMethod(onEvent, Members).Invoke(control, new object[] { args });
            Application.DoEvents();
        }

        public void Press(Control control, Keys key)
        {
            Raise(control, "OnPreviewKeyDown", new PreviewKeyDownEventArgs(key));
            Raise(control, "OnKeyDown", new KeyEventArgs(key));
        }

        /// <summary>Types into a box key by key: what KeyPress leaves unhandled goes in at the caret.</summary>
        public void Type(TextBox box, string text)
        {
            foreach (var c in text)
            {
                var args = new KeyPressEventArgs(c);
                Raise(box, "OnKeyPress", args);
                if (!args.Handled)
                    box.SelectedText = c.ToString();
                Application.DoEvents();
            }
        }

        /// <summary>Searches on the first tab and takes the first match with Enter.</summary>
        public void AddProduct(string search)
        {
            var box = Get<TextBox>("TxtPartno");
            Type(box, search);
            Press(box, Keys.Return);
        }

        public DataGridView Grid(string name)
        {
            return Get<DataGridView>(name);
        }

        /// <summary>Types a value into a grid cell's editor and ends the edit, as the user would.</summary>
        public bool Edit(DataGridView grid, int row, string column, string text)
        {
            MoveTo(grid, row, column);
            if (!grid.IsCurrentCellInEditMode && !grid.BeginEdit(true))
                return false;
            grid.EditingControl.Text = text;
            var ended = grid.EndEdit();
            if (!ended)
                grid.CancelEdit();
            Application.DoEvents();
            return ended;
        }

        /// <summary>Makes a cell current, ending any edit first, as moving there does.</summary>
        public void MoveTo(DataGridView grid, int row, string column)
        {
            if (grid.CurrentCell != grid[column, row])
            {
                grid.EndEdit();
                grid.CurrentCell = grid[column, row];
            }
            // Mono's grid leaves the binding's position behind, and removes rows at that position.
            if (grid.DataSource != null)
                grid.BindingContext[grid.DataSource].Position = row;
        }

        /// <summary>Clicks a cell: it becomes current, then the grid's CellClick is raised.</summary>
        public void Click(DataGridView grid, int row, string column)
        {
            MoveTo(grid, row, column);
            Raise(grid, "OnCellClick", new DataGridViewCellEventArgs(grid.Columns[column].Index, row));
        }

        /// <summary>Opens the history tab for the account at that index and chooses its order with that request number.</summary>
        public void OpenOrder(int account, int requestNo)
        {
            Get<TabControl>("tabControl1").SelectedIndex = 1;
            SelectAccount(account, "cmb_AccountNoSubmited");
            var orders = Grid("DgvOrderNoSubmit");
            Click(orders, orders.Rows.Cast<DataGridViewRow>().Single(r => (int) r.Cells["REQUEST_NO"].Value == requestNo).Index, "REQUEST_DATE");
        }

        /// <summary>Stores a "Not Transmitted" order in the stand-in, as the first tab's Save does.</summary>
        public static void SavedOrder(string account, int requestNo, params string[] partNos)
        {
            Service.SaveMainTabHeader(requestNo.ToString(), account, "Not Transmitted");
            foreach (var part in partNos)
            {
                var product = Data.Tables["Products"].Select("Part_No = '" + part + "'")[0];
                var net = (decimal) product["Price"];
                var vat = Math.Round(net * (decimal) product["Vat"] / 100, 2);
                Service.SaveMainTab(requestNo.ToString(), account, part, (string) product["Description"], "Y", "1",
                    net.ToString(), net.ToString(), product["Vat"].ToString(), vat.ToString(), (net + vat).ToString(),
                    "0", "0", "0", "Not Transmitted", product["StockLimit"].ToString());
            }
        }

        public static DataRow[] Lines(string account, int requestNo)
        {
            return Service.DgvOrderNoSubmitCellDoubleClick(account, requestNo.ToString(), "").Rows.Cast<DataRow>().ToArray();
        }

        public string Logged()
        {
            var file = System.IO.Path.Combine(LogFolder, "Log", DateTime.Now.ToString("dd-MMM-yyyy") + ".log");
            return System.IO.File.Exists(file) ? System.IO.File.ReadAllText(file) : "";
        }

        public string[] Footer(params string[] boxes)
        {
            return boxes.Select(b => Get<TextBox>(b).Text).ToArray();
        }

        public void Dispose()
        {
            if (Form != null)
                Form.Dispose();
            timer.Dispose();
            if (error != null)
                throw new Exception("A modal window's answer failed", error);
        }
    }

    /// <summary>The stand-in, except that it refuses every order line of RefusedPart, as the service may refuse any line.</summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, UseSynchronizationContext = false)]
    public class RefusingService : stub::LiveService.OrderService, stub::BelneZo.LiveService.Service1Soap
    {
        public string RefusedPart;

        public RefusingService(string seedFile) : base(seedFile)
        {
        }

        public new bool SaveMainTab(string RequestNo, string AccountNo, string CatalogNo, string Catalog, string Available,
            string Quantity, string ListPrice, string NetAmount, string Vat, string VatAmount, string TotalAmount,
            string TotalNetAmount, string TotalVat, string TotalGrossAmount, string Status, string StockLimit)
        {
            return CatalogNo != RefusedPart && base.SaveMainTab(RequestNo, AccountNo, CatalogNo, Catalog, Available, Quantity,
                ListPrice, NetAmount, Vat, VatAmount, TotalAmount, TotalNetAmount, TotalVat, TotalGrossAmount, Status, StockLimit);
        }

        public new bool SaveSubmitSelUpIn(string AccountSubmit, string RequestNo, string Available, string PartNo,
            string Description, string Id, string Qty, string Price, string NetAmount, string Vat, string VatAmount,
            string TotalAmount, string TotalNet, string TotalVat, string TotalGross, string Status, string StockLimit)
        {
            return PartNo != RefusedPart && base.SaveSubmitSelUpIn(AccountSubmit, RequestNo, Available, PartNo, Description, Id,
                Qty, Price, NetAmount, Vat, VatAmount, TotalAmount, TotalNet, TotalVat, TotalGross, Status, StockLimit);
        }
    }
}
