namespace landeDex
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("B78D633D-0D87-44BF-93B2-409EEA43A9D1"), ClassInterface(ClassInterfaceType.None)]
    public class clsDirectoryListClass : _clsDirectoryList, clsDirectoryList
    {
        /// <summary>
        /// The entries of the last listing, in the server's order.
        /// </summary>
        internal readonly List<clsDirectoryItem> m_Items = new List<clsDirectoryItem>();

        /// <summary>
        /// A String Index is a FileName; any other Index is a 1-based position. Nothing is returned
        /// for a name that is not listed.
        /// </summary>
        [DispId(0x60070002)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual clsDirectoryItem Item([MarshalAs(UnmanagedType.Struct)] ref object Index)
        {
            string name = Index as string;
            return name != null ? m_Items.Find(i => i.FileName == name) : m_Items[Convert.ToInt32(Index) - 1];
        }
        [DispId(0x60070003)]
        public virtual int Count() => m_Items.Count;
    }
}
