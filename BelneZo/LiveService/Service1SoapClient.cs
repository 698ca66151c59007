namespace BelneZo.LiveService {
    using System.Data;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class Service1SoapClient : System.ServiceModel.ClientBase<BelneZo.LiveService.Service1Soap>, BelneZo.LiveService.Service1Soap {
        
        public Service1SoapClient() {
        }
        
        public bool IsValidDatabaseConn(ref string err) {
            return base.Channel.IsValidDatabaseConn(ref err);
        }
        
        public bool Splash(out string zipUrl, string Version) {
            return base.Channel.Splash(out zipUrl, Version);
        }
        
        public bool OrderStoredPro(string RequestNoGen) {
            return base.Channel.OrderStoredPro(RequestNoGen);
        }
        
        public System.Data.DataTable Login(string txtUserId, string txtpassword) {
            return base.Channel.Login(txtUserId, txtpassword);
        }
        
        public System.Data.DataTable LoadAccount(string Email) {
            return base.Channel.LoadAccount(Email);
        }
        
        public System.Data.DataTable DgvOrderNoSubmitCellDoubleClick(string CustomerNo, string DgvOrderNoSubmit_RequestNo, string DgvOrderNoSubmit_requestDate) {
            return base.Channel.DgvOrderNoSubmitCellDoubleClick(CustomerNo, DgvOrderNoSubmit_RequestNo, DgvOrderNoSubmit_requestDate);
        }
        
        public System.Data.DataTable cmbAccountSelectedIndexChanged() {
            return base.Channel.cmbAccountSelectedIndexChanged();
        }
        
        public System.Data.DataTable SearchProduct(string AccountNo, string PartNo) {
            return base.Channel.SearchProduct(AccountNo, PartNo);
        }
        
        public System.Data.DataTable LoadOrderSubmit(string AccountNoSubmitted) {
            return base.Channel.LoadOrderSubmit(AccountNoSubmitted);
        }
        
        public bool SaveMainTab(string RequestNo, string AccountNo, string CatalogNo, string Catalog, string Available, string Quantity, string ListPrice, string NetAmount, string Vat, string VatAmount, string TotalAmount, string TotalNetAmount, string TotalVat, string TotalGrossAmount, string Status, string StockLimit) {
            return base.Channel.SaveMainTab(RequestNo, AccountNo, CatalogNo, Catalog, Available, Quantity, ListPrice, NetAmount, Vat, VatAmount, TotalAmount, TotalNetAmount, TotalVat, TotalGrossAmount, Status, StockLimit);
        }
        
        public bool SaveMainTabHeader(string RequestNo, string AccountNo, string Status) {
            return base.Channel.SaveMainTabHeader(RequestNo, AccountNo, Status);
        }
        
        public bool UpSubmitStatus(string DgvOrderNoSubmit_RequestNo, string AccountNoSubmit, string DgvOrderNoSubmit__Id, string Status) {
            return base.Channel.UpSubmitStatus(DgvOrderNoSubmit_RequestNo, AccountNoSubmit, DgvOrderNoSubmit__Id, Status);
        }
        
        public bool SaveSubmitSelUpIn(string AccountSubmit, string DgvOrderNoSubmit_RequestNo, string DgvOrderSubmit_Available, string DgvOrderSubmit_PartNo, string DgvOrderSubmit_Description, string DgvOrderSubmit_Id, string DgvOrderSubmit_Qty, string DgvOrderSubmit_Price, string DgvOrderSubmit_NetAmount, string DgvOrderSubmit_Vat, string DgvOrderSubmit_VatAmount, string DgvOrderSubmit_TotalAmount, string TotalNetAmount_Submit, string TotalVat_Submit, string TotalGrossAmount_Submit, string Status, string StockLimit) {
            return base.Channel.SaveSubmitSelUpIn(AccountSubmit, DgvOrderNoSubmit_RequestNo, DgvOrderSubmit_Available, DgvOrderSubmit_PartNo, DgvOrderSubmit_Description, DgvOrderSubmit_Id, DgvOrderSubmit_Qty, DgvOrderSubmit_Price, DgvOrderSubmit_NetAmount, DgvOrderSubmit_Vat, DgvOrderSubmit_VatAmount, DgvOrderSubmit_TotalAmount, TotalNetAmount_Submit, TotalVat_Submit, TotalGrossAmount_Submit, Status, StockLimit);
        }
        
        public bool DeleteSubmitHeader(string AccountNoSubmit, string DgvOrderNoSubmit_RequestNo) {
            return base.Channel.DeleteSubmitHeader(AccountNoSubmit, DgvOrderNoSubmit_RequestNo);
        }
        
        public bool DeleteSubmitted(string AccountNoSubmitted, string DgvOrderNoSubmit_RequestNo, string DgvOrderSubmited_Id) {
            return base.Channel.DeleteSubmitted(AccountNoSubmitted, DgvOrderNoSubmit_RequestNo, DgvOrderSubmited_Id);
        }
        
        public bool DeleteSubmittedAll(string AccountNoSubmitted, string DgvOrderNoSubmit_RequestNo) {
            return base.Channel.DeleteSubmittedAll(AccountNoSubmitted, DgvOrderNoSubmit_RequestNo);
        }
        
        public bool DeleteBackOrder(string AccountNoBack, string dgvBackOrder_CatalogNo) {
            return base.Channel.DeleteBackOrder(AccountNoBack, dgvBackOrder_CatalogNo);
        }
        
        public System.Data.DataTable BackOrderBind(string AccountNoBack) {
            return base.Channel.BackOrderBind(AccountNoBack);
        }
        
        public System.Data.DataTable CheckBackOrder(string cmb_Account, string GrdSearch_PartNo) {
            return base.Channel.CheckBackOrder(cmb_Account, GrdSearch_PartNo);
        }
        
        public System.Data.DataTable TotalBackOrder(string cmb_Account) {
            return base.Channel.TotalBackOrder(cmb_Account);
        }
        
        public bool BackOrderInsurt(string cmb_Account, string Dgv_PartNo, string Dgv_Description, string Dgv_Available, string Dgv_Price, string Dgv_OuterSize, string Dgv_Vat, string Stock_Limit) {
            return base.Channel.BackOrderInsurt(cmb_Account, Dgv_PartNo, Dgv_Description, Dgv_Available, Dgv_Price, Dgv_OuterSize, Dgv_Vat, Stock_Limit);
        }
    }
}
