// The library's example: a moveRequest written as a SOAP message, and a
// listDirectoryContentsResponse read back from a SOAP message's text.
using System;
using System.IO;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.Xml;
using DALNELIO.UL20Client;

static class Program {
    /// <summary>
    /// Canned SOAP 1.1 envelope. The inner return element resets the default namespace to empty, so
    /// its children are read as unqualified elements.
    /// </summary>
    const string Listing =
        "<s:Envelope xmlns:s=\"http://schemas.xmlsoap.org/soap/envelope/\"><s:Body>" +
        "<listDirectoryContentsResponse xmlns=\"http://fireflyback.vendor.example/\"><return xmlns=\"\">" +
        "<directories>Essays</directories><directories>Notes</directories><files>report.kes</files>" +
        "<fileSystemPrivileges><listDirectoryContentsAllowed>true</listDirectoryContentsAllowed>" +
        "<downloadAllowed>true</downloadAllowed></fileSystemPrivileges>" +
        "</return></listDirectoryContentsResponse></s:Body></s:Envelope>";

    static void Main() {
        // A single XmlSerializerFormatAttribute serves both converters, so the request and the
        // response are handled by XmlSerializer.
        var format = new XmlSerializerFormatAttribute();
        var move = new moveRequest("member-42",
            new FileSystemNode { path = "/home/Essays/draft.kes" },
            new FileSystemNode { path = "/home/Archive/draft.kes" }, false);
        // The action string is written into the message's Action header. ToMessage turns the
        // contract's members into a SOAP 1.1 body.
        var request = TypedMessageConverter.Create(typeof(moveRequest), "http://fireflyback.vendor.example/move", format)
            .ToMessage(move, MessageVersion.Soap11);
        Console.WriteLine(request);

        // int.MaxValue removes the limit on header size while the envelope text is parsed.
        var message = Message.CreateMessage(XmlReader.Create(new StringReader(Listing)), int.MaxValue, MessageVersion.Soap11);
        var response = (listDirectoryContentsResponse)TypedMessageConverter
            .Create(typeof(listDirectoryContentsResponse), "listDirectoryContents", format).FromMessage(message);
        DirectoryContents contents = response.@return;
        foreach (var directory in contents.directories) Console.WriteLine("directory: " + directory);
        foreach (var file in contents.files) Console.WriteLine("file: " + file);
        // Reflection prints every public property of FileSystemPrivileges by name, so the output
        // follows the type without naming each flag.
        foreach (var privilege in typeof(FileSystemPrivileges).GetProperties())
            Console.WriteLine(privilege.Name + ": " + privilege.GetValue(contents.fileSystemPrivileges, null));
    }
}
