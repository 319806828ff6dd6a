using System.Linq;
using TelroRen.Services.TransferObjects;
using TelroRen.Web.AxServicesClient;
using Xunit;

/// <summary>
/// The document-server client's calls (001), group by group, against the stand-in
/// (stubs/DocServer), which run-tests.sh starts on the address below.
/// </summary>
public class DocServerClientTests
{
    const string ServerUrl = "http://127.0.0.1:8089/AxServicesInterface.asmx";

    static AxLoginData Clerk(string dataSource, string password = "scan2026")
    {
        return new AxLoginData { DataSourceName = dataSource, Name = "clerk", Password = password };
    }

    [Fact]
    public void SessionsLogOnToSeveralDataSourcesSecurelyAndLogOut()
    {
        AxWebServicesClient client = AxWebServicesClient.Instance;
        client.Url = ServerUrl;
        AxServicesUser user = new AxServicesUser();
        user["ARCHIVE"] = Clerk("ARCHIVE");
        user.Login(Clerk("DOCS"), true);
        client.CurrentUser = user;
        Assert.Equal(new[] { "ARCHIVE", "DOCS" }, client.GetUserLoggedOnDataSourceList());
        user.Logout();
        Assert.Empty(client.GetUserLoggedOnDataSourceList());

        AxServicesUser secured = new AxServicesUser { IsSecuredLogin = true, IsKeyRequest = true, IsEncryption = true };
        secured.Login(Clerk("DOCS"), false);
        Assert.True(secured.IsKeyObtained);
        client.CurrentUser = secured;
        Assert.Equal(new[] { "DOCS" }, client.GetUserLoggedOnDataSourceList());
        AxServicesUser refused = new AxServicesUser { IsSecuredLogin = true, IsKeyRequest = true, IsEncryption = true };
        Assert.Throws<AxServicesExceptionDelegate>(() => refused.Login(Clerk("DOCS", "wrong"), false));
        Assert.False(refused.IsLoggedInAny());
    }

    /// <summary>Logs the clerk on to DOCS as the client's current user.</summary>
    static AxWebServicesClient LogOn()
    {
        AxWebServicesClient client = AxWebServicesClient.Instance;
        client.Url = ServerUrl;
        AxServicesUser user = new AxServicesUser();
        user.Login(Clerk("DOCS"), false);
        client.CurrentUser = user;
        return client;
    }

    [Fact]
    public void ApplicationsGiveTheirOdmaAndReportFieldsQueriesAndBusinessProcesses()
    {
        LogOn();
        AxApplications.LoadList("DOCS");
        AxApplications apps = AxWebServicesClient.Instance.GetDataSourceApplications("DOCS");
        Assert.Equal(new[] { "Invoice Number", "Supplier" }, apps.LoadFields(1, AxApplications.FieldsType.ODMA_FIELDS).Select(f => f.Description));
        Assert.Equal(new[] { "Invoice Number", "Invoice Date" }, apps.LoadFields(1, AxApplications.FieldsType.REPORT_FIELDS).Select(f => f.Description));
        Assert.Equal(new[] { "Open invoices" }, apps.LoadQueries(1).Select(q => q.Name));
        Assert.Equal(new[] { "Approval", "Payment" }, apps.LoadBusinessProcesses(1));
        Assert.Empty(apps.LoadQueries(2));
    }
}
