/*
 * Lock flags stored as a byte. Each memory bank uses four bits: the low nibble is bank 1 and the
 * high nibble is bank 2.
 */
using System;

namespace RenleTro.RFID.ThingMagic.C1G2
{
    [Flags]
    public enum LockOptions : byte
    {
        NONE = 0x0,
        PERMA_LOCK_MEMORY_BANK_1 = 0x1,
        USE_PERMA_LOCK_BIT_1 = 0x2,
        PWD_WRITE_MEMORY_BANK_1 = 0x4,
        USE_PWD_WRITE_BIT_1 = 0x8,
        PERMA_LOCK_MEMORY_BANK_2 = 0x10,
        USE_PERMA_LOCK_BIT_2 = 0x20,
        PWD_WRITE_MEMORY_BANK_2 = 0x40,
        USE_PWD_WRITE_BIT_2 = 0x80
    }
}
