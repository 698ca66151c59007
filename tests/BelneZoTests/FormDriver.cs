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
        /// <summary>
        /// One stand-in serves the whole run (a host opened again on the same port under Mono may
        /// leave calls hanging); each test puts its data back to the seed.
        /// </summary>
        public static readonly stub::LiveService.OrderService Service = new stub::LiveService.OrderService(Seed);
        private static readonly ServiceHost Host = OpenHost();
        private readonly Queue<Action<Form>> answers = new Queue<Action<Form>>();
        private readonly HashSet<Form> seen = new HashSet<Form>();
        private readonly Timer timer = new Timer { Interval = 20 };
        public readonly List<string> Messages = new List<string>();
        public readonly string LogFolder = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "belnezotest_" + Guid.NewGuid().ToString("N"));
        public FrmCustomerOrders Form;

        private static ServiceHost OpenHost()
        {
            var host = new ServiceHost(Service, new Uri(ServiceUrl));
            host.AddServiceEndpoint(typeof(stub::BelneZo.LiveService.Service1Soap), new BasicHttpBinding { MaxReceivedMessageSize = int.MaxValue }, "");
            host.Open();
            return host;
        }

        public FormDriver(string email)
        {
            // Under Mono, a service call made on a thread with the forms' synchronization context
            // now and then waits for a continuation posted to that same, blocked thread, until it
            // times out. The forms use no asynchronous code, so the tests run them without one.
            WindowsFormsSynchronizationContext.AutoInstall = false;
            System.Threading.SynchronizationContext.SetSynchronizationContext(null);
            new Log.Log(LogFolder, "");
            timer.Tick += AnswerModals;
            timer.Start();
            var data = Data;
            data.Clear();
            data.ReadXml(Seed, XmlReadMode.IgnoreSchema);
            data.AcceptChanges();
            typeof(FrmCustomerOrders).Assembly.GetType("BelneZo.Common").GetField("Username").SetValue(null, email);
        }

        /// <summary>The stand-in's tables, as the service holds them.</summary>
        public static DataSet Data
        {
            get { return (DataSet) Service.GetType().GetField("data", Members).GetValue(Service); }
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
                form.BeginInvoke(answer, form);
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
            typeof(Control).GetMethod(onEvent, Members).Invoke(control, new object[] { args });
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
            grid.CurrentCell = grid[column, row];
            grid.BeginEdit(true);
            grid.EditingControl.Text = text;
            var ended = grid.EndEdit();
            Application.DoEvents();
            return ended;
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
        }
    }
}
