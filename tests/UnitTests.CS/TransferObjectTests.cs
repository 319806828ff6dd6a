/*
 * Checks how the transfer objects rebuild from XML and read back: a string array saved and loaded
 * again, field-value collections read repeatedly, permission masks, a property-grid helper's
 * default for an unset parameter, and user permissions built from a principal, rule sets and a
 * resource set. Each test builds its object from literal XML or constructors and asserts only on
 * values read back.
 */
using System;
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
        // LoadXML takes the target type and returns an object, so the result is cast back to
        // AxStringArray.
        AxStringArray back = (AxStringArray)XmlSerializable.LoadXML(xml, typeof(AxStringArray));
        Assert.Equal(new ArrayList { "one", "two" }, back.Items);
        Assert.Equal("x", back.ArrayAttribute);
    }

    [Fact]
    public void QueryCriteriaReadBackOnceEach()
    {
        AxQueryData query = new AxQueryData();
        query.FieldValues = new AxFieldValueCollection(new[] { new AxFieldValue(1, "C-1"), new AxFieldValue(2, "Acme") });
        query.ODMAFieldValues = new AxFieldValueCollection(new[] { new AxFieldValue(3, "x") });
        Assert.Equal(2, query.FieldValues.Count);
        // Each count is read twice, so reading the collections must not consume or duplicate their
        // entries.
        Assert.Equal(2, query.FieldValues.Count);
        Assert.Equal(1, query.ODMAFieldValues.Count);
        Assert.Equal(1, query.ODMAFieldValues.Count);
    }

    [Fact]
    public void PermissionFlagsAreBitsOfAnIntAndAnUnsetLongParameterReadsAsALong()
    {
        AxPermissionsDefinition flags = AxPermissionsDefinition.FromXmlString("<boolean_masks node_type=\"app\"><edit code=\"31\"/><wide code=\"32\"/></boolean_masks>");
        // Code 31 is the top bit of an int, so 1 << 31 gives int.MinValue.
        Assert.Equal(int.MinValue, flags.IntMask("edit"));
        // Code 32 lies past the 32 bits of an int, so asking for its int mask throws.
        Assert.Throws<ArgumentException>(() => flags.IntMask("wide"));

        AxPropertyGridHelper helper = new AxPropertyGridHelper();
        helper.MethodParameters().Add(new MethodParameter(typeof(long), "Size"));
        // Unboxing to long throws if the stored default were an int, so this checks both the 0 and
        // its type.
        Assert.Equal(0L, (long)helper.GetProperty("Size"));
    }

    /// <summary>
    /// Shared by both permission tests as the principal element inside the permissions XML.
    /// </summary>
    const string Principal = "<principal authority=\"DOCS\" user_id=\"7\" created=\"2026-12-16T00:00:00Z\" timeout=\"01:00:00\"/>";

    /// <summary>
    /// Eleven resources r0 to r10 and no grant mask, so each is checked through its path: the
    /// user is denied r2 and granted r10 (a permission node, which grants what lies below it).
    /// </summary>
    [Fact]
    public void UserPermissionsReadBothRuleSetsAndTellResourcesByTheirOrdinal()
    {
        string resources = "";
        // Runs to r10 so that the two-digit ordinal 10 has to be told apart from r1.
        for (int i = 0; i <= 10; i++)
            resources += "<r" + i + " path=\"DOCS/r" + i + "\"/>";
        AxUserPermissions user = AxUserPermissions.FromXmlString("<permissions domain=\"DOCS\" separator=\"/\">" + Principal +
            "<user_access><denied><d type=\"resource\" name=\"DOCS\"><n type=\"resource\" name=\"r2\" permission=\"set\"><l type=\"resource\"/></n></d></denied>" +
            "<granted><g type=\"resource\" name=\"DOCS\"><n type=\"resource\" name=\"r10\" permission=\"set\"><l type=\"permission\"/></n></g></granted></user_access>" +
            "<rs_set>" + resources + "</rs_set></permissions>");
        Assert.True(user.IsGranted(10));
        Assert.False(user.IsGranted(2));
        Assert.Equal("", user.UserData.LoginName);
    }

    [Fact]
    public void ARequestForResourcesIsGrantedOnlyWhenEachOfItsBitsIs()
    {
        // An raccess of 2 sets only bit 1, so only r1 is granted: asking for r1 alone passes,
        // while adding r0 fails.
        AxUserPermissions user = AxUserPermissions.FromXmlString("<permissions domain=\"DOCS\">" + Principal + "<rs_set raccess=\"2\"><r0 path=\"a\"/><r1 path=\"b\"/></rs_set></permissions>");
        Assert.True(user.IsGranted(new BitArray(new[] { false, true })));
        Assert.False(user.IsGranted(new BitArray(new[] { true, true })));
    }
}
