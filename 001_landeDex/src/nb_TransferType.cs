/*
 * Numbers the transfer types: ASCII is 1, Binary is 2, and Unknown is 0.
 */
namespace landeDex
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("62A734A0-E5B1-4E57-8AD6-28CA68084B67")]
    public enum nb_TransferType
    {
        nb_ASCII = 1,
        nb_Binary = 2,
        nb_Unknown = 0
    }
}
