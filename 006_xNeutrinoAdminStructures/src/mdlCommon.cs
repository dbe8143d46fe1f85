/*
 * Provides helpers that set or clear bits from a mask and turn an IP string into a uint, plus thin
 * forwards to ClassLibrary.mdlCommon. Each helper catches exceptions, logs them and returns 0.
 */
using Microsoft.VisualBasic;
using System;
using System.Net;

namespace xNeutrinoAdminStructures
{
    public static class mdlCommon
    {
        /// <summary>
        /// BitPosn is OR-ed and AND-ed directly, so it acts as a mask. For example, byt 1 with
        /// BitPosn 4 set gives 5, and cleared gives 1. A mask above 255 overflows Convert.ToByte,
        /// which is logged and returns 0.
        /// </summary>
        public static byte Convert2Byte(byte byt, int BitPosn, bool Value)
        {
            byte Convert2ByteRet = default;
            // Setting
            try
            {
                if (Value == true)
                {
                    Convert2ByteRet = Convert.ToByte(byt | BitPosn);
                }
                else
                {
                    Convert2ByteRet = Convert.ToByte(byt & ~BitPosn); // Stay
                }
            }
            catch (Exception ex)
            {
                ClassLibrary.mdlCommon.ErrorLog(ex);
            }

            return Convert2ByteRet;
        }

        /// <summary>
        /// Works the same way as Convert2Byte, with overflow above 65535.
        /// </summary>
        public static ushort Convert2UInt16(ushort var1, int BitPosn, bool value)
        {
            ushort Convert2UInt16Ret = default;
            // Setting
            try
            {
                if (value == true)
                {
                    Convert2UInt16Ret = Convert.ToUInt16(var1 | BitPosn);
                }
                else
                {
                    Convert2UInt16Ret = Convert.ToUInt16(var1 & ~BitPosn); // Stay
                }
            }
            catch (Exception ex)
            {
                ClassLibrary.mdlCommon.ErrorLog(ex);
            }
            return Convert2UInt16Ret;
        }

        public static uint GetIPAddress(string value)
        {
            uint GetIPAddressRet = default;
            try
            {
                value = value.Trim();
                if (value.Length < Strings.Len("0.0.0.0"))
                {
                    GetIPAddressRet = 0;
                    return GetIPAddressRet;
                }

                GetIPAddressRet = BitConverter.ToUInt32(IPAddress.Parse(value).GetAddressBytes(), 0);
            }
            catch (Exception ex)
            { ClassLibrary.mdlCommon.ErrorLog(ex); }

            return GetIPAddressRet;
        }

        // The shared error log and date encoding, under the names mdlCustom calls them by.
        public static void ErrorLog(Exception ex) => ClassLibrary.mdlCommon.ErrorLog(ex);
        public static int SecondsFrom1980(DateTime dt) => ClassLibrary.mdlCommon.SecondsFrom1980(dt);
        public static DateTime SecondsFrom1980ToDt(long secs) => ClassLibrary.mdlCommon.SecondsFrom1980ToDt(secs);
    }
}
