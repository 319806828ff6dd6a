using System.Collections;
using TelroRen.Services.TransferObjects;
using Xunit;

public class TransferObjectTests
{
    [Fact]
    public void StringArrayRoundTripsThroughItsOwnXml()
    {
        AxStringArray arr = new AxStringArray(new[] { "one", "two" });
        arr.ArrayAttribute = "x";
        string xml = arr.SaveXML();
        AxStringArray back = (AxStringArray)XmlSerializable.LoadXML(xml, typeof(AxStringArray));
        Assert.Equal(new ArrayList { "one", "two" }, back.Items);
        Assert.Equal("x", back.ArrayAttribute);
    }
}
