// Stand-in for the Microsoft Scripting Runtime's FileSystemObject (COM, Windows only):
// only FileExists, which ContTool.C_FileCheck calls.
namespace Scripting
{
    public class FileSystemObject
    {
        public bool FileExists(string FileSpec)
        {
            return System.IO.File.Exists(FileSpec);
        }
    }
}
