/*
 * Tests the form's start-up through FormDriver: both account combo boxes must be bound to a table
 * that starts with a "Select Account" row, and a failed account load must be shown and logged
 * while the service runs but stay silent once it is stopped.
 */
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace BelneZoTests
{
    public class StartTests
    {
        [Fact]
        public void Start_FillsBothAccountListsWithSelectAccountFirst()
        {
            using (var ui = new FormDriver("alice@example.com"))
            {
                ui.Start();
                foreach (var name in new[] { "Cmb_Account", "cmb_AccountNoSubmited" })
                {
                    var accounts = (DataTable) ui.Get<ComboBox>(name).DataSource;
                    // Rows are compared by CUSTOMER_NO in order, so the placeholder must stay the
                    // first row, ahead of C1001 and C1002.
                    Assert.Equal(new[] { "Select Account", "C1001", "C1002" }, accounts.Rows.Cast<DataRow>().Select(r => r["CUSTOMER_NO"]));
                    Assert.Equal("Select Account", ui.Get<ComboBox>(name).Text);
                }
            }
        }

        [Fact]
        public void AFailedCall_IsReportedAndLogged_OnlyWhenTheConnectionCheckAnswers()
        {
            using (var ui = new FormDriver("bob@example.com"))
            {
                // Removing NAME from the shared accounts table makes the load fail, and the
                // failure is expected in the log as a CommunicationException.
                FormDriver.Data.Tables["Accounts"].Columns.Remove("NAME");
                ui.Start();
                Assert.Equal("Something went wrong, please contact the application owner", ui.Messages.Single());
                Assert.Contains("| E | BelneZo | Customer Orders | LoadAccount ==> LoadAccount:CommunicationException", ui.Logged());
            }
            using (var ui = new FormDriver("bob@example.com"))
            {
                // With the service stopped, the test expects no message and an empty log.
                FormDriver.StopService();
                ui.Start();
                Assert.Empty(ui.Messages);
                Assert.Equal("", ui.Logged());
            }
        }
    }
}
