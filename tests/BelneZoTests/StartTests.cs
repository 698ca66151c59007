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
                    Assert.Equal(new[] { "Select Account", "C1001", "C1002" }, accounts.Rows.Cast<DataRow>().Select(r => r["CUSTOMER_NO"]));
                    Assert.Equal("Select Account", ui.Get<ComboBox>(name).Text);
                }
            }
        }
    }
}
