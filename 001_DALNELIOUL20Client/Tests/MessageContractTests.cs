/*
 * Checks that the request and response message contracts round-trip through WCF's
 * TypedMessageConverter when it is set to XmlSerializer formatting. Request tests serialize a
 * contract to a SOAP 1.1 message, check the name and order of the body elements, and read the
 * message back. Response tests parse hand-written envelopes through Read. The Converter, Body and
 * Read helpers all build on the Service namespace, and every converter takes its action from the
 * contract type's name.
 */
using System;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.Xml;
using System.Xml.Linq;
using DALNELIO.UL20Client;
using Xunit;

public class MessageContractTests {
    /// <summary>
    /// Namespace that each body wrapper element is expected in. It is also the prefix of every
    /// action string that Converter builds.
    /// </summary>
    const string Service = "http://fireflyback.vendor.example/";

    /// <summary>
    /// The action is Service plus the contract's type name, so moveRequest gives Service +
    /// "moveRequest". XmlSerializerFormatAttribute makes the converter serialize with XmlSerializer
    /// rather than DataContractSerializer.
    /// </summary>
    static TypedMessageConverter Converter(Type contract) {
        return TypedMessageConverter.Create(contract, Service + contract.Name, new XmlSerializerFormatAttribute());
    }

    /// <summary>
    /// GetReaderAtBodyContents places the reader on the first body child, so XElement.Load returns
    /// the wrapper element, such as move. Reading the body uses up the message.
    /// </summary>
    static XElement Body(Message message) {
        using (var reader = message.GetReaderAtBodyContents()) return XElement.Load(reader);
    }

    /// <summary>
    /// Wraps a bare body fragment in a SOAP 1.1 envelope, so each test writes only the response
    /// wrapper element. int.MaxValue lifts the header size limit for the parse.
    /// </summary>
    static T Read<T>(string body) {
        var text = "<s:Envelope xmlns:s=\"http://schemas.xmlsoap.org/soap/envelope/\"><s:Body>" + body + "</s:Body></s:Envelope>";
        var message = Message.CreateMessage(XmlReader.Create(new StringReader(text)), int.MaxValue, MessageVersion.Soap11);
        return (T)Converter(typeof(T)).FromMessage(message);
    }

    [Fact]
    public void MoveRequestCarriesUserAndBothNodesInContractOrderAndReadsBack() {
        // Constructor arguments in order: member id, source node, target node, overwrite flag. The
        // assertions below check each one.
        var move = new moveRequest("m-7", new FileSystemNode { path = "/a/x.kes" }, new FileSystemNode { path = "/b/x.kes" }, true);
        var body = Body(Converter(typeof(moveRequest)).ToMessage(move, MessageVersion.Soap11));

        // The wrapper takes the operation name "move", not the type name moveRequest, and sits in
        // the Service namespace.
        Assert.Equal(XName.Get("move", Service), body.Name);
        Assert.Equal(new[] { "userMemberId", "fromFileSystemNode", "toFileSystemNode", "overwriteIfExists" },
            body.Elements().Select(e => e.Name.LocalName).ToArray());
        // ElementAt(2) is the third child, toFileSystemNode. Element("path") uses no namespace,
        // and it matches only because FileSystemNode marks path as Unqualified.
        Assert.Equal("/b/x.kes", body.Elements().ElementAt(2).Element("path").Value);

        // A fresh message is built here because the one passed to Body has already had its body
        // read.
        var back = (moveRequest)Converter(typeof(moveRequest)).FromMessage(Converter(typeof(moveRequest)).ToMessage(move, MessageVersion.Soap11));
        Assert.Equal("m-7", back.userMemberId);
        Assert.Equal("/a/x.kes", back.fromFileSystemNode.path);
        Assert.Equal("/b/x.kes", back.toFileSystemNode.path);
        Assert.True(back.overwriteIfExists);
    }

    [Theory]
    [InlineData(typeof(isFileRequest), "isFile")]
    [InlineData(typeof(getFileDownloadLocationRequest), "getFileDownloadLocation")]
    [InlineData(typeof(computeStatsRequest), "computeStats")]
    [InlineData(typeof(absolutePathRequest), "absolutePath")]
    [InlineData(typeof(getFileSystemPrivilegesRequest), "getFileSystemPrivileges")]
    public void SingleNodeRequestsCarryUserThenNodeUnderTheirOperationAndReadBack(Type contract, string operation) {
        // Activator needs each listed contract to have a (string, FileSystemNode) constructor. The
        // space in the path checks that it survives the round trip unchanged.
        var request = Activator.CreateInstance(contract, "m-9", new FileSystemNode { path = "/docs/a b.kes" });
        var converter = Converter(contract);
        var body = Body(converter.ToMessage(request, MessageVersion.Soap11));

        Assert.Equal(XName.Get(operation, Service), body.Name);
        Assert.Equal(new[] { "userMemberId", "fileSystemNode" }, body.Elements().Select(e => e.Name.LocalName).ToArray());

        var back = converter.FromMessage(converter.ToMessage(request, MessageVersion.Soap11));
        // Reflection reads the public fields by name, so every contract in the theory must expose
        // fields named userMemberId and fileSystemNode.
        Assert.Equal("m-9", contract.GetField("userMemberId").GetValue(back));
        Assert.Equal("/docs/a b.kes", ((FileSystemNode)contract.GetField("fileSystemNode").GetValue(back)).path);
    }

    [Fact]
    public void VisibleLibrariesReadBackWithAccountsAndCollections() {
        // organizations, managedAccounts and collectionNames repeat, so each must read back as a
        // sequence. parentAccounts occurs once, which checks a one-item sequence.
        var response = Read<getVisibleLibrariesResponse>(
            "<getVisibleLibrariesResponse xmlns=\"" + Service + "\"><return xmlns=\"\">" +
            "<userAccount><memberId>u1</memberId><firstName>Ann</firstName><lastName>Lee</lastName><username>alee</username>" +
            "<organizations>North</organizations><organizations>South</organizations><parentAccountExists>true</parentAccountExists></userAccount>" +
            "<parentAccounts><memberId>p1</memberId><parentAccountExists>false</parentAccountExists></parentAccounts>" +
            "<managedAccounts><memberId>c1</memberId></managedAccounts><managedAccounts><memberId>c2</memberId></managedAccounts>" +
            "<sharedCollections><memberId>u1</memberId><collectionNames>Poems</collectionNames><collectionNames>Maps</collectionNames></sharedCollections>" +
            "</return></getVisibleLibrariesResponse>");

        var libraries = response.@return;
        var user = libraries.userAccount;
        Assert.Equal(new[] { "u1", "Ann", "Lee", "alee" }, new[] { user.memberId, user.firstName, user.lastName, user.username });
        Assert.Equal(new[] { "North", "South" }, user.organizations);
        Assert.True(user.parentAccountExists);
        // Assert.Single fails unless exactly one parent account was read, and otherwise returns
        // that account.
        Assert.Equal("p1", Assert.Single(libraries.parentAccounts).memberId);
        Assert.Equal(new[] { "c1", "c2" }, libraries.managedAccounts.Select(a => a.memberId).ToArray());
        // sharedCollections is read as a single object that holds its own list of names.
        Assert.Equal("u1", libraries.sharedCollections.memberId);
        Assert.Equal(new[] { "Poems", "Maps" }, libraries.sharedCollections.collectionNames);
    }

    [Fact]
    public void DirectoryListingReadsBackWithEveryPrivilege() {
        // The privilege XML is generated from the type's public properties, so every flag is
        // present. Three are true and the rest false, so a flag read into the wrong property would
        // show up.
        var privileges = typeof(FileSystemPrivileges).GetProperties();
        var allowed = new[] { "createDirectoryAllowed", "moveToAllowed", "absolutePathAllowed" };
        var response = Read<listDirectoryContentsResponse>(
            "<listDirectoryContentsResponse xmlns=\"" + Service + "\"><return xmlns=\"\">" +
            "<directories>Essays</directories><directories>Notes</directories><files>a.kes</files><fileSystemPrivileges>" +
            string.Concat(privileges.Select(p => "<" + p.Name + ">" + (allowed.Contains(p.Name) ? "true" : "false") + "</" + p.Name + ">")) +
            "</fileSystemPrivileges></return></listDirectoryContentsResponse>");

        var contents = response.@return;
        Assert.Equal(new[] { "Essays", "Notes" }, contents.directories);
        Assert.Equal(new[] { "a.kes" }, contents.files);
        // Pins the flag count at 12, so adding or removing a privilege property makes this test
        // fail.
        Assert.Equal(12, privileges.Length);
        foreach (var privilege in privileges)
            Assert.Equal(allowed.Contains(privilege.Name), (bool)privilege.GetValue(contents.fileSystemPrivileges, null));
    }

    [Fact]
    public void StatsReadBackWithSizeAndDate() {
        // Both values are compared as text, exactly as they appear in the XML.
        var stats = Read<computeStatsResponse>(
            "<computeStatsResponse xmlns=\"" + Service + "\"><return xmlns=\"\">" +
            "<sizeInBytes>20480</sizeInBytes><lastModifiedDate>2026-11-30T08:15:00</lastModifiedDate>" +
            "</return></computeStatsResponse>").@return;

        Assert.Equal("20480", stats.sizeInBytes);
        Assert.Equal("2026-11-30T08:15:00", stats.lastModifiedDate);
    }
}
