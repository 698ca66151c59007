namespace BelneZo.LiveService {
    using System.Data;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="LiveService.Service1Soap")]
    public interface Service1Soap {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IsValidDatabaseConn", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        bool IsValidDatabaseConn(ref string err);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/Splash", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        bool Splash(out string zipUrl, string Version);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/OrderStoredPro", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        bool OrderStoredPro(string RequestNoGen);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/Login", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Data.DataTable Login(string txtUserId, string txtpassword);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/LoadAccount", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Data.DataTable LoadAccount(string Email);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/DgvOrderNoSubmitCellDoubleClick", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Data.DataTable DgvOrderNoSubmitCellDoubleClick(string CustomerNo, string DgvOrderNoSubmit_RequestNo, string DgvOrderNoSubmit_requestDate);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/cmbAccountSelectedIndexChanged", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Data.DataTable cmbAccountSelectedIndexChanged();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/SearchProduct", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Data.DataTable SearchProduct(string AccountNo, string PartNo);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/LoadOrderSubmit", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Data.DataTable LoadOrderSubmit(string AccountNoSubmitted);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/SaveMainTab", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        bool SaveMainTab(string RequestNo, string AccountNo, string CatalogNo, string Catalog, string Available, string Quantity, string ListPrice, string NetAmount, string Vat, string VatAmount, string TotalAmount, string TotalNetAmount, string TotalVat, string TotalGrossAmount, string Status, string StockLimit);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/SaveMainTabHeader", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        bool SaveMainTabHeader(string RequestNo, string AccountNo, string Status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/UpSubmitStatus", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        bool UpSubmitStatus(string DgvOrderNoSubmit_RequestNo, string AccountNoSubmit, string DgvOrderNoSubmit__Id, string Status);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/SaveSubmitSelUpIn", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        bool SaveSubmitSelUpIn(string AccountSubmit, string DgvOrderNoSubmit_RequestNo, string DgvOrderSubmit_Available, string DgvOrderSubmit_PartNo, string DgvOrderSubmit_Description, string DgvOrderSubmit_Id, string DgvOrderSubmit_Qty, string DgvOrderSubmit_Price, string DgvOrderSubmit_NetAmount, string DgvOrderSubmit_Vat, string DgvOrderSubmit_VatAmount, string DgvOrderSubmit_TotalAmount, string TotalNetAmount_Submit, string TotalVat_Submit, string TotalGrossAmount_Submit, string Status, string StockLimit);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/DeleteSubmitHeader", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        bool DeleteSubmitHeader(string AccountNoSubmit, string DgvOrderNoSubmit_RequestNo);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/DeleteSubmitted", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        bool DeleteSubmitted(string AccountNoSubmitted, string DgvOrderNoSubmit_RequestNo, string DgvOrderSubmited_Id);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/DeleteSubmittedAll", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        bool DeleteSubmittedAll(string AccountNoSubmitted, string DgvOrderNoSubmit_RequestNo);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/DeleteBackOrder", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        bool DeleteBackOrder(string AccountNoBack, string dgvBackOrder_CatalogNo);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/BackOrderBind", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Data.DataTable BackOrderBind(string AccountNoBack);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/CheckBackOrder", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Data.DataTable CheckBackOrder(string cmb_Account, string GrdSearch_PartNo);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/TotalBackOrder", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        System.Data.DataTable TotalBackOrder(string cmb_Account);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/BackOrderInsurt", ReplyAction="*")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        bool BackOrderInsurt(string cmb_Account, string Dgv_PartNo, string Dgv_Description, string Dgv_Available, string Dgv_Price, string Dgv_OuterSize, string Dgv_Vat, string Stock_Limit);
    }
}
