/*
 * Holds a reader's identity details; the application firmware version is a uint whose four bytes
 * are the four version parts.
 */
using System;

namespace RenleTro.RFID.ThingMagic
{
    public class ReaderInformation
    {
        public uint HardwareVersion;
        public DateTime ApplicationFWDate;
        public uint ApplicationFWVersion;
        public string BootloaderVersion;   // char[2]
        public uint SupportedProtocols;    // TMR_ProtocolList

        public string ApplicationFWVersionString
        {
            get
            {
                return ApplicationFWVersion.ToString("X8").Insert(6, ".").Insert(4, ".").Insert(2, ".");
            }
        }

        public Version AppFWVersion
        {
            get
            {
                return new Version(
                    (int)(ApplicationFWVersion >> 24 & 0xFF),
                    (int)(ApplicationFWVersion >> 16 & 0xFF),
                    (int)(ApplicationFWVersion >> 8 & 0xFF),
                    (int)(ApplicationFWVersion & 0xFF)
                );
            }
        }
    }
}
