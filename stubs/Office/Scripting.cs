// Stand-ins for Windows Script Host objects created late-bound: CreateObject("Scripting.FileSystemObject")
// and CreateObject("WScript.Network"). Only the members the program calls: the file system object
// is created but none of its members is called; the network object answers the machine's and
// user's names and takes the default printer name.
using System;
using System.Runtime.InteropServices;

namespace Scripting
{
    [ComVisible(true)]
    [ProgId("Scripting.FileSystemObject")]
    public class FileSystemObject
    {
    }
}

namespace IWshRuntimeLibrary
{
    [ComVisible(true)]
    [ProgId("WScript.Network")]
    public class WshNetwork
    {
        internal static string DefaultPrinter;
        public string ComputerName { get { return Environment.MachineName; } }
        public string UserName { get { return Environment.UserName; } }
        public string UserDomain { get { return Environment.UserDomainName; } }
        /// <summary>No printers here: the name is kept as the default for this process.</summary>
        public void SetDefaultPrinter(string name) { DefaultPrinter = name; }
    }
}
