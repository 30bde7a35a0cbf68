/*
 * The coclass interface of the FTP component: creating it with new makes a clsFTPClass, which
 * offers the component's members and its seven events.
 */
namespace landeDex
{
    using System.Runtime.InteropServices;

    [ComImport, Guid("1C8CA57B-B3FD-4CDB-A94D-128167D8D8B1"), CoClass(typeof(clsFTPClass))]
    public interface clsFTP : _clsFTP, __clsFTP_Event
    {
    }
}
