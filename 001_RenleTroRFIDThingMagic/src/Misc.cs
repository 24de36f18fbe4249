/*
 * Transmit power limits per reader module, in cdBm and in dBm. Each cdBm value is the dBm value
 * times 100, e.g. 2300 and 23. The unsuffixed pair, 10 to 23 dBm, equals the M5eC limits. Both
 * IsValidRFPower overloads check only that range, with literal numbers, whatever the module.
 */
using System;

namespace RenleTro.RFID.ThingMagic
{
    public static class Misc
    {
        public const short MinTxPower_cdBm_M5eC = 1000;
        public const short MaxTxPower_cdBm_M5eC = 2300;
        public const short MinTxPower_cdBm_M5e = 500;
        public const short MaxTxPower_cdBm_M5e = 3000;
        public const short MinTxPower_cdBm_M6e = 500;
        public const short MaxTxPower_cdBm_M6e = 3000;
        public const short MinTxPower_cdBm_M6e_Micro = 0;
        public const short MaxTxPower_cdBm_M6e_Micro = 3000;
        public const short MinTxPower_cdBm_M6e_Nano = 0;
        public const short MaxTxPower_cdBm_M6e_Nano = 2700;
        public const short MinTxPower_cdBm = 1000;
        public const short MaxTxPower_cdBm = 2300;

        public const Double MinTxPower_dBm = 10;
        public const Double MaxTxPower_dBm = 23;
        public const Double MinTxPower_dBm_M5e = 5;
        public const Double MaxTxPower_dBm_M5e = 30;
        public const Double MinTxPower_dBm_M5eC = 10;
        public const Double MaxTxPower_dBm_M5eC = 23;
        public const Double MinTxPower_dBm_M6e = 5;
        public const Double MaxTxPower_dBm_M6e = 30;
        public const Double MinTxPower_dBm_M6e_Micro = 0;
        public const Double MaxTxPower_dBm_M6e_Micro = 30;
        public const Double MinTxPower_dBm_M6e_Nano = 0;
        public const Double MaxTxPower_dBm_M6e_Nano = 27;

        /// <summary>
        /// Both bounds are inclusive: 1000 and 2300 pass, while 999, 2301 and 3000 fail.
        /// </summary>
        public static bool IsValidRFPower(short RFPower_cdBm)
        {
            return (1000 <= RFPower_cdBm & RFPower_cdBm <= 2300);
        }

        public static bool IsValidRFPower(double RFPower_dBm)
        {
            return (10 <= RFPower_dBm & RFPower_dBm <= 23);
        }
    }
}
