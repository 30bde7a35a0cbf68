/*
 * The coclass interface of the directory listing: creating it with new makes a
 * clsDirectoryListClass.
 */
namespace landeDex
{
    using System.Runtime.InteropServices;

    [ComImport, Guid("A9C7ADAD-76B0-4B47-B657-14780BE60D94"), CoClass(typeof(clsDirectoryListClass))]
    public interface clsDirectoryList : _clsDirectoryList
    {
    }
}
