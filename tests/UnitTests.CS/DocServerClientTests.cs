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
}
