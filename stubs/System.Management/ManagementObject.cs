// Stand-in for System.Management (WMI): Mono's build throws NotImplementedException. Only what
// ContTool's C_DiskALLSpace and C_DiskFreeSpace read: a ManagementObject for
// Win32_LogicalDisk="X" with its Size and FreeSpace properties, taken from DriveInfo.
using System.IO;

namespace System.Management
{
    public class ManagementObject
    {
        private readonly string path;

        public ManagementObject(string path)
        {
            this.path = path;
        }

        public PropertyDataCollection Properties
        {
            get { return new PropertyDataCollection(path); }
        }
    }

    public class PropertyDataCollection
    {
        private readonly string path;

        internal PropertyDataCollection(string path)
        {
            this.path = path;
        }

        public PropertyData this[string propertyName]
        {
            get { return new PropertyData(path, propertyName); }
        }
    }

    public class PropertyData
    {
        private readonly string path;
        private readonly string name;

        internal PropertyData(string path, string name)
        {
            this.path = path;
            this.name = name;
        }

        public object Value
        {
            get
            {
                const string prefix = "Win32_LogicalDisk=\"";
                if (!path.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) || !path.EndsWith("\""))
                    throw new ManagementException("Invalid object path");
                string drive = path.Substring(prefix.Length, path.Length - prefix.Length - 1);
                // A Windows drive letter has no meaning here: every drive is the file system
                // holding the current directory. Anything else names a mount point.
                if (drive.Length == 2 && drive[1] == ':')
                    drive = Directory.GetCurrentDirectory();
                DriveInfo info = new DriveInfo(drive);
                if (!info.IsReady)
                    throw new ManagementException("Not found");
                switch (name)
                {
                    case "Size": return (ulong)info.TotalSize;
                    case "FreeSpace": return (ulong)info.AvailableFreeSpace;
                }
                throw new ManagementException("Not found");
            }
        }
    }

    public class ManagementException : SystemException
    {
        public ManagementException(string message) : base(message) { }
    }
}
