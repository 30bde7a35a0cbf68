/*
 * One entry of a directory listing: its name, whether it is a folder, its size in bytes and the
 * time it was last written.
 */
namespace landeDex
{
    using System;

    public interface clsDirectoryItem
    {
        string FileName { get; }
        bool Directory { get; }
        decimal FileSize { get; }
        DateTime LastWriteTime { get; }
    }

    /// <summary>
    /// Filled by the listing parser of clsFTPClass.GetDirectoryListing.
    /// </summary>
    public class clsDirectoryItemClass : clsDirectoryItem
    {
        public string FileName { get; internal set; }
        public bool Directory { get; internal set; }
        public decimal FileSize { get; internal set; }
        public DateTime LastWriteTime { get; internal set; }
    }
}
