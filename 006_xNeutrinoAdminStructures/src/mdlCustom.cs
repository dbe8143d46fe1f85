/*
 * Holds the enums, lookup helpers and fixed-layout structs that describe binary messages for
 * client administration, login, password changes, orders, trades and reports. Each struct is laid
 * out sequentially with Pack 1 or 2 so it can be marshalled to and from a flat byte block, and
 * field order is the wire order. Text sits in private fixed-length ASCII byte arrays behind string
 * properties that pad or cut on write and strip NULs and spaces on read. Money and prices are
 * scaled integers behind float or double properties, flags are bytes behind bool properties, and
 * times are integers converted through mdlCommon.SecondsFrom1980 and SecondsFrom1980ToDt. Every
 * static helper catches exceptions, logs them through mdlCommon.ErrorLog and returns a default.
 * Order and trade price properties call GetPrice and SetPrice with the struct's own Segment, so
 * Segment has to be set before the price.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Net;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text;
using ClassLibrary;

namespace xNeutrinoAdminStructures
{
    /// <summary>
    /// Static holder for all message types and helpers below. Code elsewhere reaches the nested
    /// types as mdlCustom.TypeName, and the helper methods share no state, so they can be called in
    /// any order and from any thread.
    /// </summary>
    public static class mdlCustom
    {
        #region CLIENT TYPES int
        /// <summary>
        /// Client categories, stored as a 4-byte int wherever a struct holds one (ClientDetails,
        /// ClientSumm). The implicit members number on from the previous one: Online 1, Offline 2,
        /// DemoID 3, Dealer 5, Risk 10, Auto 11, Super 15. Changing a value changes what goes on
        /// the wire.
        /// </summary>
        public enum eClientType : int
        {
            Online = 1,
            Offline,
            DemoID,
            Dealer = 5,
            Risk = 10,
            Auto,
            Super = 15,
            /// <summary>
            /// Count is 7, the number of the other seven members and the length of
            /// GetAllClientTypes. No other member uses 7, so it never aliases a real client type.
            /// GetClientTypeStr(7) returns "Count".
            /// </summary>
            Count = 7
        }
        #endregion

        #region CLIENT TYPES Array
        /// <summary>
        /// Lists the real client types by name in declaration order, leaving out Count. Each entry
        /// is spelled exactly like its enum member, so any element passed to GetClientType gives
        /// back that member's value, for example "Auto" gives 11.
        /// </summary>
        public static string[] GetAllClientTypes()
        {
            string[] returnVal;
            try
            {
                // These literals must stay spelled exactly like the eClientType member names,
                // because GetClientType compares case-sensitively against
                // eClientType.X.ToString().
                returnVal = new string[] { "Online"
											,"Offline"
											,"DemoID"
											,"Dealer"
											,"Risk"
											,"Auto"
											,"Super" };
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
                // The failure path yields a zero-length array rather than null, so callers can
                // loop over the result without a null check.
                returnVal = new string[0];
            }
            return returnVal;
        }
        #endregion

        #region GIVE CLIENT TYPE (Enum) FOR STRING
        /// <summary>
        /// Turns a client type name into its numeric value by trying each member name in turn until
        /// one matches. The comparison is binary and so case-sensitive: "Risk" gives 10, but "risk"
        /// and "Count" match nothing and give 0. A null argument compares as an empty string and
        /// also gives 0. Since 0 is not an eClientType member, callers must treat 0 as "not found".
        /// </summary>
        public static int GetClientType(string sClientType)
        {
            // 0 is the not-found result returned when no branch below matches.
            int returnVal = default;

            try
            {
                // CompareString returns 0 on equality. The third argument false selects binary
                // rather than text comparison, which is why letter case must match exactly.
                if (Operators.CompareString(sClientType, eClientType.Online.ToString(), false) == 0)
                {
                    returnVal = (int)eClientType.Online;
                }
                else if (Operators.CompareString(sClientType, eClientType.Offline.ToString(), false) == 0)
                {
                    returnVal = (int)eClientType.Offline;
                }
                else if (Operators.CompareString(sClientType, eClientType.DemoID.ToString(), false) == 0)
                {
                    returnVal = (int)eClientType.DemoID;
                }
                else if (Operators.CompareString(sClientType, eClientType.Dealer.ToString(), false) == 0)
                {
                    returnVal = (int)eClientType.Dealer;
                }
                else if (Operators.CompareString(sClientType, eClientType.Risk.ToString(), false) == 0)
                {
                    returnVal = (int)eClientType.Risk;
                }
                else if (Operators.CompareString(sClientType, eClientType.Auto.ToString(), false) == 0)
                {
                    returnVal = (int)eClientType.Auto;
                }
                else if (Operators.CompareString(sClientType, eClientType.Super.ToString(), false) == 0)
                {
                    returnVal = (int)eClientType.Super;
                }
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
            }
            return returnVal;
        }
        #endregion

        #region GIVE CLIENT TYPE (STRING) FOR ENUM
        /// <summary>
        /// Inverse of GetClientType for the seven real types. Casting any int to an enum never
        /// throws, so unknown numbers are not caught. Defined values give the member name, for
        /// example 10 gives "Risk". Others give their decimal digits, for example 4 gives "4", and
        /// 7 gives "Count".
        /// </summary>
        public static string GetClientTypeStr(int iClientType)
        {
            string returnVal = string.Empty;

            try
            {
                // Enum.ToString on an undefined value returns the number as text, so this line
                // yields a non-empty string even for values outside the enum.
                returnVal = ((eClientType)iClientType).ToString();
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
                returnVal = string.Empty;
            }

            return returnVal;
        }
        #endregion

        #region Exch Constants
        /// <summary>
        /// Exchange segments. The eight concrete segments are numbered 0 to 7 in a row, Segments
        /// then takes 8, and negative values are group selectors or None. Two places rely on the
        /// 0..7 run. GetSegment(ExchSegment) uses a segment's value as an index into
        /// GetAllSegments. The permission masks in ClientDetails and ClientSumm treat segment N as
        /// bit 2^N.
        /// </summary>
        public enum ExchSegment : int
        {
            /// <summary>
            /// None is -1 and is what GetSegment(string, string) returns for any exchange and type
            /// pair it does not know.
            /// </summary>
            None = -1,
            NSECash = 0,
            BSECash,
            NSEFO,
            NSECurr,
            MCXComm,
            MCXCurr,
            NCDEXComm,
            ICEXComm,
            /// <summary>
            /// Segments is declared after ICEXComm without a value, so it becomes 8, the count of
            /// concrete segments. It has no entry in GetAllSegments.
            /// </summary>
            Segments,
            /// <summary>
            /// The aggregate selectors are negative so they never collide with a concrete index.
            /// GetSegment(ExchSegment) returns an empty string for them, and the permission indexer
            /// turns them into a zero mask.
            /// </summary>
            All = -2,
            AllCash = -3,
            AllNSE = -4,
            AllCashFNO = -5,
            AllComm = -6,
            AllCurr = -7
        }

        #endregion

        #region Exch & Exch Type to Code
        /// <summary>
        /// Returns the one-letter exchange code of a segment: 'N' for the three NSE segments, 'B'
        /// for BSECash and 'I' for ICEXComm. MCXComm, MCXCurr, NCDEXComm, Segments and all negative
        /// values match no branch and get the default char '\0'. Callers must check for '\0' before
        /// sending the code.
        /// </summary>
        public static Char GetExch(ExchSegment Segment)
        {
            Char returnVal = default;

            try
            {
                // The non-short-circuit | evaluates all three comparisons. They have no side
                // effects, so the result equals using ||.
                if (Segment == ExchSegment.NSECash | Segment == ExchSegment.NSEFO | Segment == ExchSegment.NSECurr)
                {
                    returnVal = 'N';
                }
                else if (Segment == ExchSegment.BSECash)
                {
                    returnVal = 'B';
                }
                else if (Segment == ExchSegment.ICEXComm)
                {
                    returnVal = 'I';
                }
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
            }
            return returnVal;
        }

        /// <summary>
        /// Returns the segment-type letter that pairs with GetExch: 'C' for the two cash segments,
        /// 'D' for NSEFO, 'U' for NSECurr and 'M' for ICEXComm. For example, NSECurr gives ('N',
        /// 'U'), and GetSegment("N", "U") turns that pair back into NSECurr. Segments without a
        /// branch get '\0'.
        /// </summary>
        public static Char GetExchType(ExchSegment Segment)
        {
            Char returnVal = default;

            try
            {
                if (Segment == ExchSegment.NSECash | Segment == ExchSegment.BSECash)
                {
                    returnVal = 'C';
                }
                else if (Segment == ExchSegment.NSEFO)
                {
                    returnVal = 'D';
                }
                else if (Segment == ExchSegment.NSECurr)
                {
                    returnVal = 'U';
                }
                else if (Segment == ExchSegment.ICEXComm)
                {
                    returnVal = 'M';
                }
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
            }
            return returnVal;
        }
        #endregion

        #region Segment Array
        /// <summary>
        /// Builds a new array on each call with one clsValDescPair per concrete segment, in enum
        /// order, so element i describes the segment whose value is i. The element type is object,
        /// and callers cast each entry to clsValDescPair as GetSegment(ExchSegment) does. Segments
        /// and the negative selectors are not included.
        /// </summary>
        public static object[] GetAllSegments()
        {
            object[] returnVal;
            try
            {
                // These eight entries must stay in ExchSegment value order, from NSECash at 0 to
                // ICEXComm at 7, because GetSegment(ExchSegment) reads the description by
                // position.
                returnVal = new object[] {
                                            new clsValDescPair(ExchSegment.NSECash, "NSE Cash"),
                                            new clsValDescPair(ExchSegment.BSECash, "BSE Cash"),
                                            new clsValDescPair(ExchSegment.NSEFO, "NSE Derivatives"),
                                            new clsValDescPair(ExchSegment.NSECurr, "NSE Currency"),
                                            new clsValDescPair(ExchSegment.MCXComm, "MCX Commodities"),
                                            new clsValDescPair(ExchSegment.MCXCurr, "MCX Currency"),
                                            new clsValDescPair(ExchSegment.NCDEXComm, "NCDEX Commodities"),
                                            new clsValDescPair(ExchSegment.ICEXComm, "ICEX Commodities")
                };
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
                // A string[] is assignable to object[] through array covariance, so on failure
                // callers get an empty array of length 0 rather than null.
                returnVal = new string[0];
            }
            return returnVal;
        }
        #endregion

        #region GIVE SEGMENT (Enum) FOR STRING
        /// <summary>
        /// Maps an exchange letter and a type letter back to a segment. It reverses GetExch and
        /// GetExchType for the five pairs they can produce. Both letters must match exactly and
        /// case-sensitively: ("N", "D") gives NSEFO, but ("n", "d") and ("M", "C") give None. Any
        /// unknown pair, and any exception, yield None rather than a default of NSECash.
        /// </summary>
        public static ExchSegment GetSegment(string sExch, string sExchType)
        {
            ExchSegment returnVal;

            try
            {
                // & rather than && means both comparisons run. Neither has side effects, so only
                // the combined result matters.
                if (Operators.CompareString(sExch, "N", false) == 0 & Operators.CompareString(sExchType, "C", false) == 0)
                {
                    returnVal = ExchSegment.NSECash;
                }
                else if (Operators.CompareString(sExch, "B", false) == 0 & Operators.CompareString(sExchType, "C", false) == 0)
                {
                    returnVal = ExchSegment.BSECash;
                }
                else if (Operators.CompareString(sExch, "N", false) == 0 & Operators.CompareString(sExchType, "D", false) == 0)
                {
                    returnVal = ExchSegment.NSEFO;
                }
                else if (Operators.CompareString(sExch, "N", false) == 0 & Operators.CompareString(sExchType, "U", false) == 0)
                {
                    returnVal = ExchSegment.NSECurr;
                }
                else if (Operators.CompareString(sExch, "I", false) == 0 & Operators.CompareString(sExchType, "M", false) == 0)
                {
                    returnVal = ExchSegment.ICEXComm;
                }
                else
                {
                    returnVal = ExchSegment.None;
                }
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
                returnVal = ExchSegment.None;
            }

            return returnVal;
        }

        /// <summary>
        /// Returns the display text of a segment by taking the Description at position (int)Segment
        /// of a fresh GetAllSegments array. For example, BSECash (1) gives "BSE Cash". None, the
        /// other negative selectors and Segments (8) fall outside 0..7. The resulting
        /// IndexOutOfRangeException is logged and an empty string is returned.
        /// </summary>
        public static string GetSegment(ExchSegment Segment)
        {
            var returnVal = string.Empty;

            try
            {
                object[] vAllSegments = GetAllSegments();
                // The cast to clsValDescPair holds because GetAllSegments fills every slot with
                // that type.
                returnVal = ((clsValDescPair)vAllSegments[(int)Segment]).Description;
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
            }

            return returnVal;
        }
        #endregion

        #region BS/Pro/Cli

        #region OrderType BS
        /// <summary>
        /// Order side, stored as a 2-byte field. Buy is 0, Sell 1 and X 3. The value 2 is not
        /// defined, so numbering stays fixed even though only three sides exist.
        /// </summary>
        public enum eOrderType : short
        {
            Buy = 0,
            Sell,
            X = 3
        }

        /// <summary>
        /// Produces upper-case side text: "BUY" or "SELL". X and any undefined value give an empty
        /// string. Feeding that empty string back into GetOrderType(string) yields Buy, not X.
        /// </summary>
        public static string GetOrderType(eOrderType OrderType)
        {
            string returnVal;

            try
            {
                if (OrderType == eOrderType.Buy)
                {
                    returnVal = "BUY";
                }
                else if (OrderType == eOrderType.Sell)
                {
                    returnVal = "SELL";
                }
                else
                {
                    returnVal = string.Empty;
                }
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
                returnVal = string.Empty;
            }

            return returnVal;
        }

        /// <summary>
        /// Parses a side from text by upper-casing it and checking only the first letter. "b",
        /// "Buy" and "BID" all give Buy, "sell" gives Sell and "x" gives X. Empty or unrecognised
        /// text keeps the default 0, which is Buy. A null argument throws inside ToUpper, is
        /// logged, and also yields Buy. Buy therefore doubles as the not-found result.
        /// </summary>
        public static eOrderType GetOrderType(string sOrderType)
        {
            var returnVal = default(eOrderType);

            try
            {
                sOrderType = sOrderType.ToUpper();
                // Because only the leading letter is checked, any word starting with B, S or X is
                // accepted; the rest of the text is ignored.
                if (sOrderType.StartsWith("B"))
                {
                    returnVal = eOrderType.Buy;
                }
                else if (sOrderType.StartsWith("S"))
                {
                    returnVal = eOrderType.Sell;
                }
                else if (sOrderType.StartsWith("X"))
                {
                    returnVal = eOrderType.X;
                }
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
            }

            return returnVal;
        }
        #endregion

        #region ReqType

        /// <summary>
        /// Request kind, stored as a 2-byte field: Place 0, Modify 1, Cancel 2. The order base
        /// message codes 100, 110 and 120 follow the same order.
        /// </summary>
        public enum eRequestType : short
        {
            Place = 0,
            Modify,
            Cancel
        }

        /// <summary>
        /// Returns the request kind as text directly from each branch. An undefined value such as 5
        /// matches none of them, leaves the try block, and falls through to the empty string at the
        /// end.
        /// </summary>
        public static string GetRequestType(eRequestType ReqType)
        {
            try
            {
                if (ReqType == eRequestType.Place)
                {
                    return "Place";
                }
                else if (ReqType == eRequestType.Modify)
                {
                    return "Modify";
                }
                else if (ReqType == eRequestType.Cancel)
                {
                    return "Cancel";
                }
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
            }

            return string.Empty;
        }

        /// <summary>
        /// Parses a request kind from the first letter after upper-casing. "place" gives Place,
        /// "Modify" and "mod" give Modify, and "Cxl" and "cancel" give Cancel. Empty text, other
        /// letters and null (whose exception is logged) leave the default 0, which is Place.
        /// </summary>
        public static eRequestType GetRequestType(string sReqType)
        {
            var returnVal = default(eRequestType);

            try
            {
                sReqType = sReqType.ToUpper();
                if (sReqType.StartsWith("P"))
                {
                    returnVal = eRequestType.Place;
                }
                else if (sReqType.StartsWith("M"))
                {
                    returnVal = eRequestType.Modify;
                }
                else if (sReqType.StartsWith("C"))
                {
                    returnVal = eRequestType.Cancel;
                }
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
            }

            return returnVal;
        }

        #endregion

        #region Price
        /// <summary>
        /// Converts a scaled integer price into a float. NSECurr prices carry seven decimal places
        /// and every other segment carries two. For example, 123450 gives 1234.5 for NSECash, and
        /// 12345000 gives 1.2345 for NSECurr. The division is done in double and then narrowed to
        /// float, which keeps about seven significant digits.
        /// </summary>
        public static float GetPrice(int _Price, ExchSegment Segment)
        {
            float returnVal = default;

            try
            {
                if (Segment == ExchSegment.NSECurr)
                {
                    // 10000000.0 is 10^7, the scale used only for NSECurr. Every other segment,
                    // including the aggregates and None, goes through the ×100 branch below.
                    returnVal = (float)(_Price / 10000000.0);
                }
                else
                {
                    returnVal = (float)(_Price / 100.0);
                }
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
            }

            return returnVal;
        }

        /// <summary>
        /// Inverse of GetPrice: multiplies by the same scale, rounds, and converts to int under
        /// checked. For example, 1234.5F gives 123450. Math.Round's default rounds an exact half to
        /// the even neighbour, so 0.125F gives 12, not 13. Results beyond the int range throw
        /// OverflowException, which is logged, and 0 is returned. That range is about ±21474836.47
        /// for two-decimal segments and ±214.7483647 for NSECurr.
        /// </summary>
        public static int SetPrice(float _Price, ExchSegment Segment)
        {
            int returnVal = default;

            try
            {
                if (Segment == ExchSegment.NSECurr)
                {
                    // checked makes an out-of-range result throw instead of silently wrapping,
                    // which is what lets the catch below turn it into the 0 result.
                    returnVal = checked((int)Math.Round((double)(_Price * 10000000.0F)));
                }
                else
                {
                    returnVal = checked((int)Math.Round((double)(_Price * 100.0F)));
                }
            }
            catch (Exception ex)
            {
                mdlCommon.ErrorLog(ex);
            }

            return returnVal;
        }
        #endregion


        #endregion

        #region Login Structures
        /// <summary>
        /// Connection type, stored as a 2-byte field in LoginRequest.
        /// </summary>
        public enum eConnType : short
        {
            LAN = 0,
            Internet = 1,
            VSAT = 2
        }

        /// <summary>
        /// Login request. Pack = 2 places each multi-byte field on a 2-byte boundary, and the field
        /// order is the byte order. The sequence is 12-byte user id, 40-byte password, 2-byte
        /// ConnType, two 4-byte addresses, 15-byte serial, 20-byte MAC and 20-byte machine id. Then
        /// come VersionNo and UpdateNo. By that reckoning, one padding byte follows MachineID so
        /// VersionNo starts at offset 118, giving 126 bytes in all.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        public struct LoginRequest
        {
            /// <summary>
            /// The private byte array is what gets marshalled. It must hold exactly 12 bytes, which
            /// the UserID setter guarantees.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 12)]
            byte[] _UserID;
            /// <summary>
            /// Reading decodes the 12 bytes as ASCII, removes every NUL (embedded ones too), then
            /// Strings.Trim strips leading and trailing spaces. Writing pads and cuts to exactly 12
            /// characters. For example, "ADM1" is stored as "ADM1" plus eight spaces, and
            /// "ABCDEFGHIJKLMN" as "ABCDEFGHIJKL". Non-ASCII characters are stored as '?'. Reading
            /// before the field was set or filled by marshalling passes null to GetString, which
            /// throws.
            /// </summary>
            public string UserID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_UserID).Replace("\0", ""));
                }
                set
                {
                    // Padding to one more than the field width makes the string always longer than
                    // 12, so Remove(12) always has characters to drop and the result is always
                    // exactly 12 long. A null value throws from PadRight; there is no catch here.
                    _UserID = Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12));
                }
            }

            /// <summary>
            /// 40-byte password field with the same pad, cut and trim rules as UserID: stored as
            /// exactly 40 ASCII characters, read back without NULs or outer spaces.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 40)]
            byte[] _Password;
            public string Password
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Password).Replace("\0", ""));
                }
                set
                {
                    _Password = Encoding.ASCII.GetBytes(value.PadRight(41).Remove(40));
                }
            }

            /// <summary>
            /// 2-byte enum written between the password and the addresses; the Pack = 2 layout
            /// keeps it aligned without padding.
            /// </summary>
            public eConnType ConnType;

            uint _LocalIP;
            public string LocalIP
            {
                get
                {
                    return new IPAddress((long)_LocalIP).ToString();
                }
                set
                {
                    _LocalIP = mdlCommon.GetIPAddress(value);
                }
            }

            /// <summary>
            /// Second 4-byte address with the same encoding as _LocalIP.
            /// </summary>
            uint _PublicIP;
            public string PublicIP
            {
                get
                {
                    return new IPAddress((long)_PublicIP).ToString();
                }
                set
                {
                    _PublicIP = mdlCommon.GetIPAddress(value);
                }
            }

            /// <summary>
            /// 15-byte serial field; the setter pads to 16 and cuts to 15, so longer serials lose
            /// their tail.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 15)]
            byte[] _HDSrNo;
            public string HDSerialNumber
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_HDSrNo).Replace("\0", ""));
                }
                set
                {
                    _HDSrNo = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15));
                }
            }

            /// <summary>
            /// 20-byte text field, padded to 21 and cut to 20 on write and trimmed on read.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _MACAddress;
            public string MACAddress
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_MACAddress).Replace("\0", ""));
                }
                set
                {
                    _MACAddress = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            /// <summary>
            /// 20-byte machine id here. ClientPwdChgRequest carries only 12 bytes for the same
            /// property.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _MachineID;
            public string MachineID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_MachineID).Replace("\0", ""));
                }
                set
                {
                    _MachineID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            int _VersionNo;
            public string VersionNo
            {
                get
                {
                    return new IPAddress((long)_VersionNo).ToString();
                }
                set
                {
                    // The checked cast throws OverflowException when GetIPAddress returns more
                    // than int.MaxValue. The exception is not caught in this property, so it
                    // reaches the caller.
                    _VersionNo = checked((int)mdlCommon.GetIPAddress(value));
                }
            }

            /// <summary>
            /// Plain 4-byte int, sent as given with no conversion.
            /// </summary>
            public int UpdateNo;
        }

        /// <summary>
        /// Overall login outcome, a 4-byte value in LoginResponse. LoginStatus gives the detail
        /// behind Failure or ChgPwd.
        /// </summary>
        public enum eLoginResult : int
        {
            Success = 0,
            Failure = 1,
            ChgPwd = 2
        }

        /// <summary>
        /// Detailed login status codes. 2 and 7 are not defined. If the peer sends one, the cast
        /// still holds it and ToString prints the number.
        /// </summary>
        public enum eLoginStatus : int
        {
            AllowLogin = 1,
            UserNotFound = 3,
            UserSuspended = 4,
            userDisallowedLogin = 5,
            AccountLocked = 6,
            AccountFrozen = 8,
            WrongPwd = 9,
            FirstLogon = 10,
            PwdResetByAdmin = 11,
            PwdNotExpired = 12,
            PwdExpiresIn1Day = 13,
            PwdExpiresToday = 14,
            PwdExpired = 15
        }

        /// <summary>
        /// Login reply, also Pack = 2: status and result (4 bytes each), server time, last login
        /// time, a 20-byte machine id and a 4-byte address. Then a 60-byte message, the last
        /// password change time and three one-byte character flags.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        public struct LoginResponse
        {
            public eLoginStatus LoginStatus;
            public eLoginResult LoginResult;

            /// <summary>
            /// Server time as an int. The getter and setter pass it through
            /// mdlCommon.SecondsFrom1980ToDt and SecondsFrom1980 without their own range checks.
            /// </summary>
            int _ServerDt;
            public DateTime ServerDt
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_ServerDt);
                }
                set
                {
                    _ServerDt = mdlCommon.SecondsFrom1980(value);
                }
            }

            /// <summary>
            /// Unsigned on the wire, unlike _ServerDt. It is public, so the raw value can be read
            /// without conversion.
            /// </summary>
            public uint _LastLogin;
            public DateTime LastLogin
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_LastLogin);
                }
                set
                {
                    // The checked cast to uint throws OverflowException if SecondsFrom1980 returns
                    // a negative number for the given date.
                    _LastLogin = checked((uint)mdlCommon.SecondsFrom1980(value));
                }
            }

            /// <summary>
            /// 20-byte machine id of the previous login; fixed-width text with the usual trim on
            /// read.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _LastLoginMachID;
            public string LastLoginMachID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_LastLoginMachID).Replace("\0", ""));
                }
                set
                {
                    _LastLoginMachID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            /// <summary>
            /// Previous login address as a 4-byte integer, shown through IPAddress like the
            /// request's addresses.
            /// </summary>
            uint _LastLoginIP;
            public string LastLoginIP
            {
                get
                {
                    return new IPAddress((long)_LastLoginIP).ToString();
                }
                set
                {
                    _LastLoginIP = mdlCommon.GetIPAddress(value);
                }
            }

            /// <summary>
            /// 60-byte server message. Longer text is cut at 60 characters when written.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 60)]
            byte[] _Msg;
            public string Msg
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Msg).Replace("\0", ""));
                }
                set
                {
                    _Msg = Encoding.ASCII.GetBytes(value.PadRight(61).Remove(60));
                }
            }

            /// <summary>
            /// Same unsigned encoding and checked conversion as _LastLogin.
            /// </summary>
            public uint _LastPasswordModify;
            public DateTime LastPasswordModify
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_LastPasswordModify);
                }
                set
                {
                    _LastPasswordModify = checked((uint)mdlCommon.SecondsFrom1980(value));
                }
            }

            /// <summary>
            /// One-byte character flag. The getter turns the byte into a one-character string, so a
            /// zero byte reads as "\0", not as an empty string. The setter stores the code of the
            /// first character only. An empty string makes Strings.Asc throw ArgumentException, and
            /// a code that does not fit a byte makes the checked cast throw OverflowException.
            /// </summary>
            byte _IsTMDefined;
            public string IsTMDefined
            {
                get
                {
                    return Conversions.ToString(Strings.Chr(_IsTMDefined));
                }
                set
                {
                    _IsTMDefined = checked((byte)Strings.Asc(value));
                }
            }

            /// <summary>
            /// Same one-character encoding and setter rules as IsTMDefined.
            /// </summary>
            byte _IsTM;
            public string IsTM
            {
                get
                {
                    return Conversions.ToString(Strings.Chr(_IsTM));
                }
                set
                {
                    _IsTM = checked((byte)Strings.Asc(value));
                }
            }

            /// <summary>
            /// Same one-character encoding and setter rules as IsTMDefined.
            /// </summary>
            byte _IsIDBound;
            public string IsIDBound
            {
                get
                {
                    return Conversions.ToString(Strings.Chr(_IsIDBound));
                }
                set
                {
                    _IsIDBound = checked((byte)Strings.Asc(value));
                }
            }
        }
        #endregion

        #region ClientLogOff Structures
        /// <summary>
        /// Logoff reply: a 2-byte status followed by a 50-byte message, 52 bytes under Pack = 2.
        /// Status is a raw short with no enum, so its meaning is left to the caller.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        public struct ClientLogOffResponse
        {
            /// <summary>
            /// Raw 2-byte status, written before the message so it sits at offset 0.
            /// </summary>
            public short Status;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
            byte[] _Msg;
            public string Msg
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Msg).Replace("\0", ""));
                }
                set
                {
                    _Msg = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50));
                }
            }
        }
        #endregion

        #region PwdChg Structures
        /// <summary>
        /// Password change request with Pack = 1, so there is no padding at all. 12 + 40 + 40 + 4 +
        /// 4 + 15 + 20 + 12 gives 147 bytes, in field order.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ClientPwdChgRequest
        {
            /// <summary>
            /// Code field of 12 bytes here, whereas most later client codes are 10 bytes wide.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 12)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12));
                }
            }

            /// <summary>
            /// Current password, 40 bytes, padded with spaces; the getter trims them, so trailing
            /// spaces in a real password do not survive a round trip.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 40)]
            byte[] _OldPassword;
            public string OldPassword
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_OldPassword).Replace("\0", ""));
                }
                set
                {
                    _OldPassword = Encoding.ASCII.GetBytes(value.PadRight(41).Remove(40));
                }
            }

            /// <summary>
            /// New password with the same 40-byte rules as OldPassword.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 40)]
            byte[] _NewPassword;
            public string NewPassword
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_NewPassword).Replace("\0", ""));
                }
                set
                {
                    _NewPassword = Encoding.ASCII.GetBytes(value.PadRight(41).Remove(40));
                }
            }

            /// <summary>
            /// 4-byte address encoded through mdlCommon.GetIPAddress and shown through IPAddress,
            /// as in LoginRequest.
            /// </summary>
            uint _LocalIP;
            public string LocalIP
            {
                get
                {
                    return new IPAddress((long)_LocalIP).ToString();
                }
                set
                {
                    _LocalIP = mdlCommon.GetIPAddress(value);
                }
            }

            uint _PublicIP;
            public string PublicIP
            {
                get
                {
                    return new IPAddress((long)_PublicIP).ToString();
                }
                set
                {
                    _PublicIP = mdlCommon.GetIPAddress(value);
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 15)]
            byte[] _HDSrNo;
            public string HDSerialNumber
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_HDSrNo).Replace("\0", ""));
                }
                set
                {
                    _HDSrNo = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _MACAddress;
            public string MACAddress
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_MACAddress).Replace("\0", ""));
                }
                set
                {
                    _MACAddress = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            /// <summary>
            /// Only 12 bytes here. A 20-character machine id accepted by LoginRequest is cut to its
            /// first 12 characters in this request.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 12)]
            byte[] _MachineID;
            public string MachineID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_MachineID).Replace("\0", ""));
                }
                set
                {
                    _MachineID = Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12));
                }
            }
        }

        /// <summary>
        /// Password change reply, 1 + 50 = 51 bytes with Pack = 1.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ClientPwdChgResponse
        {
            /// <summary>
            /// Success is left as a raw byte with no bool wrapper, so the caller decides which
            /// values mean success.
            /// </summary>
            public byte Success;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
            byte[] _Msg;
            public string Msg
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Msg).Replace("\0", ""));
                }
                set
                {
                    _Msg = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50));
                }
            }
        }
        #endregion

        #region Reports

        /// <summary>
        /// Wraps one 10-byte ASCII field, read and written through property b with the usual pad,
        /// cut and trim rules; the struct marshals to exactly 10 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ClientCode
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string b
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }
        }

        /// <summary>
        /// One page of client and dealer pairs: 250 ClientDealer records of 20 bytes each, followed
        /// by a one-byte flag, 5001 bytes in all. Data has to hold exactly 250 elements when the
        /// struct is marshalled, so unused slots are sent as well.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ClientCodes
        {
            public const int cNOOFRECS = 250;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public ClientDealer[] Data;
            byte _DownloadComplete;
            /// <summary>
            /// True only when the byte is exactly 1; 2 or 255 read as false. The setter writes only
            /// 0 or 1.
            /// </summary>
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// A pair of 10-byte codes, 20 bytes with no padding under Pack = 1.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ClientDealer
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            /// <summary>
            /// Second 10-byte code, laid out directly after ClientCode.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _AdminCode;
            public string AdminCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_AdminCode).Replace("\0", ""));
                }
                set
                {
                    _AdminCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }
        }

        /// <summary>
        /// One page of branches: 50 Branch records followed by a one-byte completion flag, using
        /// the same 1-means-true rule as ClientCodes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct Branches
        {
            public const int cNOOFRECS = 50;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public Branch[] Data;
            byte _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// Branch record: a 4-byte id followed by a fixed-length ASCII name.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct Branch
        {
            public int BranchID;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _BranchName;
            public string BranchName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_BranchName).Replace("\0", ""));
                }
                set
                {
                    _BranchName = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50));
                }
            }
        }

        /// <summary>
        /// Full client record. It holds the codes, name and two 40-byte passwords, the client type
        /// and branch, and two segment permission masks. Then come contact text, four one-byte
        /// flags, a bad-login counter, scaled initial margin, expiry time and creator code.
        /// ClientData and DealerData embed it as their first member.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ClientDetails
        {
            /// <summary>
            /// Selectors for the Permit indexer: 0 reads and writes Seg4Viewing and 1 reads and
            /// writes Seg4Trading. Any other number makes the getter return false and the setter
            /// change nothing.
            /// </summary>
            public const int cVIEWING = 0;
            public const int cTRADING = 1;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
            byte[] _ClientName;
            public string ClientName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientName).Replace("\0", ""));
                }
                set
                {
                    _ClientName = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50));
                }
            }

            /// <summary>
            /// 40-byte password text, trimmed of NULs and spaces when read.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 40)]
            byte[] _Password;
            public string Password
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Password).Replace("\0", ""));
                }
                set
                {
                    _Password = Encoding.ASCII.GetBytes(value.PadRight(41).Remove(40));
                }
            }

            /// <summary>
            /// Second 40-byte password field with the same rules as Password.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 40)]
            byte[] _TrxPwd;
            public string TrxPwd
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_TrxPwd).Replace("\0", ""));
                }
                set
                {
                    _TrxPwd = Encoding.ASCII.GetBytes(value.PadRight(41).Remove(40));
                }
            }

            /// <summary>
            /// Written as a 4-byte int. GetClientType and GetClientTypeStr convert it to and from
            /// text.
            /// </summary>
            public eClientType ClientType;

            /// <summary>
            /// Plain 4-byte branch number, matching Branch.BranchID.
            /// </summary>
            public int BranchID;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _AdminCode;
            public string AdminCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_AdminCode).Replace("\0", ""));
                }
                set
                {
                    _AdminCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            /// <summary>
            /// 16-bit masks where bit N stands for the segment whose value is N. For example,
            /// Seg4Trading = 0x0005 has bits 0 and 2 set, so NSECash and NSEFO are permitted and
            /// BSECash is not. The eight concrete segments use bits 0 to 7.
            /// </summary>
            public ushort Seg4Trading;
            public ushort Seg4Viewing;
            /// <summary>
            /// IndexerName gives the indexer the name Permit for other .NET languages. C# callers
            /// write cd[ClientDetails.cTRADING, ExchSegment.NSEFO].
            /// </summary>
            [IndexerName("Permit")]
            public bool this[int iViewOrTrade, ExchSegment Segment]
            {
                // The bit is 2^segment, computed with Math.Pow and rounded. NSEFO (2) gives 4, so
                // with Seg4Trading = 6 the test 6 & 4 is 4 and the result is true. Negative
                // selectors give fractions that round to 0: -1 gives 0.5, which rounds to even 0,
                // and -2 gives 0.25, so they always read false.
                get
                {
                    var returnVal = default(bool);
                    if (iViewOrTrade == cVIEWING)
                    {
                        returnVal = (Seg4Viewing & checked((int)Math.Round(Math.Pow(2, (int)Segment)))) != 0;
                    }
                    else if (iViewOrTrade == cTRADING)
                    {
                        returnVal = (Seg4Trading & checked((int)Math.Round(Math.Pow(2, (int)Segment)))) != 0;
                    }

                    return returnVal;
                }
                // Passes the current mask, the segment's bit and the new flag to
                // mdlCommon.Convert2UInt16 and stores what it returns. For a negative selector the
                // bit passed is 0.
                set
                {
                    if (iViewOrTrade == cVIEWING)
                    {
                        Seg4Viewing = mdlCommon.Convert2UInt16(Seg4Viewing, checked((int)Math.Round(Math.Pow(2, (int)Segment))), value);
                    }
                    else if (iViewOrTrade == cTRADING)
                    {
                        Seg4Trading = mdlCommon.Convert2UInt16(Seg4Trading, checked((int)Math.Round(Math.Pow(2, (int)Segment))), value);
                    }
                }
            }

            /// <summary>
            /// 50-byte mobile number text with the usual pad, cut and trim.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
            byte[] _MobileNo;
            public string MobileNo
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_MobileNo).Replace("\0", ""));
                }
                set
                {
                    _MobileNo = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50));
                }
            }

            /// <summary>
            /// 100-byte text field, cut to 100 characters on write.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 100)]
            byte[] _EmailID;
            public string EmailID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_EmailID).Replace("\0", ""));
                }
                set
                {
                    _EmailID = Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100));
                }
            }

            /// <summary>
            /// One-byte flag: only 1 reads as true, and the setter writes 0 or 1.
            /// </summary>
            byte _Suspended;
            public bool Suspended
            {
                get
                {
                    return _Suspended == 1;
                }
                set
                {
                    if (value)
                        _Suspended = 1;
                    else
                        _Suspended = 0;
                }
            }

            /// <summary>
            /// Same one-byte 0/1 encoding as Suspended.
            /// </summary>
            byte _Active;
            public bool Active
            {
                get
                {
                    return _Active == 1;
                }
                set
                {
                    if (value)
                        _Active = 1;
                    else
                        _Active = 0;
                }
            }

            /// <summary>
            /// Same one-byte 0/1 encoding as Suspended.
            /// </summary>
            byte _BlockNSell;
            public bool BlockNSell
            {
                get
                {
                    return _BlockNSell == 1;
                }
                set
                {
                    if (value)
                        _BlockNSell = 1;
                    else
                        _BlockNSell = 0;
                }
            }

            /// <summary>
            /// Same one-byte 0/1 encoding as Suspended.
            /// </summary>
            byte _SqOffOnly;
            public bool SqOffOnly
            {
                get
                {
                    return _SqOffOnly == 1;
                }
                set
                {
                    if (value)
                        _SqOffOnly = 1;
                    else
                        _SqOffOnly = 0;
                }
            }

            /// <summary>
            /// Raw 2-byte count with no conversion.
            /// </summary>
            public short BadLoginCnt;

            /// <summary>
            /// Initial margin in hundredths. Setting 2500.75 stores 250075, and reading divides by
            /// 100 again. Beyond about ±21474836.47, the checked cast throws OverflowException
            /// straight to the caller, since this property has no catch.
            /// </summary>
            int _InitMgn;
            public float InitMgn
            {
                get
                {
                    return (float)(_InitMgn / 100.0);
                }
                set
                {
                    _InitMgn = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            /// <summary>
            /// Public raw time value. AcctExp converts it through mdlCommon.SecondsFrom1980ToDt and
            /// SecondsFrom1980.
            /// </summary>
            public int _AcctExp;
            public DateTime AcctExp
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_AcctExp);
                }
                set
                {
                    _AcctExp = mdlCommon.SecondsFrom1980(value);
                }
            }

            /// <summary>
            /// 10-byte code of the creator, cut at 10 characters.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _CreatedBy;
            public string CreatedBy
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_CreatedBy).Replace("\0", ""));
                }
                set
                {
                    _CreatedBy = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }
        }

        /// <summary>
        /// Limit record: a 10-byte code, a segment number, four limits in hundredths and a 10-byte
        /// creator, 40 bytes with Pack = 1. ClientData carries four of them after its
        /// ClientDetails.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct LimitDetails
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            /// <summary>
            /// Segment is a plain int here, not ExchSegment, though it occupies the same 4 bytes.
            /// </summary>
            public int Segment;
            /// <summary>
            /// Hundredths, so 1000.5 is stored as 100050. The other three limits use the same scale
            /// and the same checked overflow rule as InitMgn.
            /// </summary>
            int _TransLimit;
            public float TransLimit
            {
                get
                {
                    return (float)(_TransLimit / 100.0);
                }
                set
                {
                    _TransLimit = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            int _BuyLimit;
            public float BuyLimit
            {
                get
                {
                    return (float)(_BuyLimit / 100.0);
                }
                set
                {
                    _BuyLimit = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            int _SellLimit;
            public float SellLimit
            {
                get
                {
                    return (float)(_SellLimit / 100.0);
                }
                set
                {
                    _SellLimit = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            int _ExpLimit;
            public float ExpLimit
            {
                get
                {
                    return (float)(_ExpLimit / 100.0);
                }
                set
                {
                    _ExpLimit = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _CreatedBy;
            public string CreatedBy
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_CreatedBy).Replace("\0", ""));
                }
                set
                {
                    _CreatedBy = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }
        }

        /// <summary>
        /// Per-segment user information: 10 + 4 + 20 + 4 + 4 + 20 + 4 + 10 = 76 bytes. DealerData
        /// carries eight of them.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct UserInfoDetails
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public int Segment;

            /// <summary>
            /// 20-byte id text with the usual pad, cut and trim.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _CertID;
            public string CertID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_CertID).Replace("\0", ""));
                }
                set
                {
                    _CertID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            /// <summary>
            /// Public raw time fields. IssueDate and ExpiryDate convert them through the mdlCommon
            /// helpers.
            /// </summary>
            public int _IssueDate;
            public DateTime IssueDate
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_IssueDate);
                }
                set
                {
                    _IssueDate = mdlCommon.SecondsFrom1980(value);
                }
            }

            public int _ExpiryDate;
            public DateTime ExpiryDate
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_ExpiryDate);
                }
                set
                {
                    _ExpiryDate = mdlCommon.SecondsFrom1980(value);
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _UserInfo;
            public string UserInfo
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_UserInfo).Replace("\0", ""));
                }
                set
                {
                    _UserInfo = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            /// <summary>
            /// Plain 4-byte terminal number, sent as given.
            /// </summary>
            public int TerminalNo;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _CreatedBy;
            public string CreatedBy
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_CreatedBy).Replace("\0", ""));
                }
                set
                {
                    _CreatedBy = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }
        }

        /// <summary>
        /// One page of client summaries: 50 ClientSumm records plus a one-byte completion flag.
        /// Data must hold exactly 50 elements when marshalled.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct AllClientSumm
        {
            public const int cNOOFRECS = 50;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public ClientSumm[] Data;
            byte _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// Summary of a client for list views. It uses the same permission bit masks and Permit
        /// indexer as ClientDetails, and carries a Locked flag that ClientDetails does not.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ClientSumm
        {
            /// <summary>
            /// Same selectors as in ClientDetails: 0 for viewing, 1 for trading.
            /// </summary>
            public const int cVIEWING = 0;
            public const int cTRADING = 1;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
            byte[] _ClientName;
            public string ClientName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientName).Replace("\0", ""));
                }
                set
                {
                    _ClientName = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50));
                }
            }

            public eClientType ClientType;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _AdminCode;
            public string AdminCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_AdminCode).Replace("\0", ""));
                }
                set
                {
                    _AdminCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public int BranchID;
            /// <summary>
            /// One-byte flag: only 1 reads as true.
            /// </summary>
            byte _Locked;
            public bool Locked
            {
                get
                {
                    return _Locked == 1;
                }
                set
                {
                    if (value)
                        _Locked = 1;
                    else
                        _Locked = 0;
                }
            }

            byte _Suspended;
            public bool Suspended
            {
                get
                {
                    return _Suspended == 1;
                }
                set
                {
                    if (value)
                        _Suspended = 1;
                    else
                        _Suspended = 0;
                }
            }

            byte _Active;
            public bool Active
            {
                get
                {
                    return _Active == 1;
                }
                set
                {
                    if (value)
                        _Active = 1;
                    else
                        _Active = 0;
                }
            }

            /// <summary>
            /// Bit N permits the segment with value N, as in ClientDetails.
            /// </summary>
            public ushort Seg4Trading;
            public ushort Seg4Viewing;
            /// <summary>
            /// Works exactly like ClientDetails' Permit indexer: the bit is rounded 2^segment,
            /// negative selectors give 0, and unknown selectors read false and write nothing.
            /// </summary>
            [IndexerName("Permit")]
            public bool this[int iViewOrTrade, ExchSegment Segment]
            {
                get
                {
                    var returnVal = default(bool);
                    if (iViewOrTrade == cVIEWING)
                    {
                        returnVal = (Seg4Viewing & checked((int)Math.Round(Math.Pow(2, (int)Segment)))) != 0;
                    }
                    else if (iViewOrTrade == cTRADING)
                    {
                        returnVal = (Seg4Trading & checked((int)Math.Round(Math.Pow(2, (int)Segment)))) != 0;
                    }

                    return returnVal;
                }
                set
                {
                    if (iViewOrTrade == cVIEWING)
                    {
                        Seg4Viewing = mdlCommon.Convert2UInt16(Seg4Viewing, checked((int)Math.Round(Math.Pow(2, (int)Segment))), value);
                    }
                    else if (iViewOrTrade == cTRADING)
                    {
                        Seg4Trading = mdlCommon.Convert2UInt16(Seg4Trading, checked((int)Math.Round(Math.Pow(2, (int)Segment))), value);
                    }
                }
            }
        }

        /// <summary>
        /// How a new password is delivered; a 4-byte value in PwdDetails, with 0 meaning
        /// unassigned.
        /// </summary>
        public enum eSendPwdMode : int
        {
            Unassigned = 0,
            EMail = 1,
            SMS = 2,
            Manual = 3
        }

        /// <summary>
        /// Password reset details: code, two 40-byte passwords, delivery mode and acting user, 10 +
        /// 40 + 40 + 4 + 10 = 104 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct PwdDetails
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 40)]
            byte[] _Password;
            public string Password
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Password).Replace("\0", ""));
                }
                set
                {
                    _Password = Encoding.ASCII.GetBytes(value.PadRight(41).Remove(40));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 40)]
            byte[] _TrxPwd;
            public string TrxPwd
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_TrxPwd).Replace("\0", ""));
                }
                set
                {
                    _TrxPwd = Encoding.ASCII.GetBytes(value.PadRight(41).Remove(40));
                }
            }

            public eSendPwdMode SendPwdMode;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ActionBy;
            public string ActionBy
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ActionBy).Replace("\0", ""));
                }
                set
                {
                    _ActionBy = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }
        }

        /// <summary>
        /// Names only the client and the acting user, 20 bytes. Which status change is meant is not
        /// stored in the struct.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ChangeStatus
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ActionBy;
            public string ActionBy
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ActionBy).Replace("\0", ""));
                }
                set
                {
                    _ActionBy = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }
        }

        /// <summary>
        /// Margin update: a 10-byte code, two 8-byte amounts in hundredths and a 10-byte actor, 36
        /// bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct UpdateMargin
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            /// <summary>
            /// Hundredths in a long. Setting 1500.25 stores 150025. A value outside the long range,
            /// or NaN, makes the checked conversion throw OverflowException with no catch here.
            /// </summary>
            long _Adhoc;
            public double Adhoc
            {
                get
                {
                    return _Adhoc / 100.0D;
                }
                set
                {
                    _Adhoc = checked((long)Math.Round(value * 100.0D));
                }
            }

            /// <summary>
            /// Same long-hundredths encoding as Adhoc.
            /// </summary>
            long _AvlbMgn;
            public double AvlbMgn
            {
                get
                {
                    return _AvlbMgn / 100.0D;
                }
                set
                {
                    _AvlbMgn = checked((long)Math.Round(value * 100.0D));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ActionBy;
            public string ActionBy
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ActionBy).Replace("\0", ""));
                }
                set
                {
                    _ActionBy = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }
        }

        /// <summary>
        /// Margin breakdown: a 10-byte code, eight 8-byte amounts in hundredths and a one-byte
        /// flag, 75 bytes under Pack = 1.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct MarginDetails
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            /// <summary>
            /// Every amount in this struct uses the same long-hundredths encoding. Math.Round sends
            /// exact halves to the even neighbour, so 0.125 becomes 12.
            /// </summary>
            long _LedBal;
            public double LedBal
            {
                get
                {
                    return _LedBal / 100.0D;
                }
                set
                {
                    _LedBal = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _BoDValue;
            public double BoDValue
            {
                get
                {
                    return _BoDValue / 100.0D;
                }
                set
                {
                    _BoDValue = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _Receipts;
            public double Receipts
            {
                get
                {
                    return _Receipts / 100.0D;
                }
                set
                {
                    _Receipts = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _Payouts;
            public double Payouts
            {
                get
                {
                    return _Payouts / 100.0D;
                }
                set
                {
                    _Payouts = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _Adhoc;
            public double Adhoc
            {
                get
                {
                    return _Adhoc / 100.0D;
                }
                set
                {
                    _Adhoc = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _MBOP;
            public double MBOP
            {
                get
                {
                    return _MBOP / 100.0D;
                }
                set
                {
                    _MBOP = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _MBPO;
            public double MBPO
            {
                get
                {
                    return _MBPO / 100.0D;
                }
                set
                {
                    _MBPO = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _AvlbMgn;
            public double AvlbMgn
            {
                get
                {
                    return _AvlbMgn / 100.0D;
                }
                set
                {
                    _AvlbMgn = checked((long)Math.Round(value * 100.0D));
                }
            }

            /// <summary>
            /// One-byte flag placed after the eight amounts; only 1 reads as true.
            /// </summary>
            byte _Suspended;
            public bool Suspended
            {
                get
                {
                    return _Suspended == 1;
                }
                set
                {
                    if (value)
                        _Suspended = 1;
                    else
                        _Suspended = 0;
                }
            }
        }

        /// <summary>
        /// One page of login and logoff entries: 50 LoginLogoffDetails records plus a one-byte
        /// completion flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct LoginLogoffLog
        {
            public const int cNOOFRECS = 50;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public LoginLogoffDetails[] Data;
            byte _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// One session entry: code, login and logout times, machine id, text address, MAC and disk
        /// number.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct LoginLogoffDetails
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            /// <summary>
            /// Public raw times, converted by the LoginTime and LogoutTime properties.
            /// </summary>
            public int _LoginTime;
            public DateTime LoginTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_LoginTime);
                }
                set
                {
                    _LoginTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            public int _LogoutTime;
            public DateTime LogoutTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_LogoutTime);
                }
                set
                {
                    _LogoutTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _MachineID;
            public string MachineID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_MachineID).Replace("\0", ""));
                }
                set
                {
                    _MachineID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 15)]
            byte[] _ClientIP;
            public string ClientIP
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientIP).Replace("\0", ""));
                }
                set
                {
                    _ClientIP = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _MACAddress;
            public string MACAddress
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_MACAddress).Replace("\0", ""));
                }
                set
                {
                    _MACAddress = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            /// <summary>
            /// 20 bytes here, whereas LoginRequest's serial field holds 15.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _HardDiskNo;
            public string HardDiskNo
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_HardDiskNo).Replace("\0", ""));
                }
                set
                {
                    _HardDiskNo = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }
        }

        /// <summary>
        /// One page of password change entries: 50 records plus a one-byte completion flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct PwdChgLog
        {
            public const int cNOOFRECS = 50;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public PwdChgDetails[] Data;
            byte _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// One password change: code, time, machine id, text address and a one-byte outcome flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct PwdChgDetails
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public int _ChangeTime;
            public DateTime ChangeTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_ChangeTime);
                }
                set
                {
                    _ChangeTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _MachineID;
            public string MachineID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_MachineID).Replace("\0", ""));
                }
                set
                {
                    _MachineID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 15)]
            byte[] _ClientIP;
            public string ClientIP
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientIP).Replace("\0", ""));
                }
                set
                {
                    _ClientIP = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15));
                }
            }

            /// <summary>
            /// Only 1 reads as true; the setter writes 0 or 1.
            /// </summary>
            byte _Success;
            public bool Success
            {
                get
                {
                    return _Success == 1;
                }
                set
                {
                    if (value)
                        _Success = 1;
                    else
                        _Success = 0;
                }
            }
        }

        /// <summary>
        /// One page of failed login entries: 50 records plus a one-byte completion flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct FailedLoginLog
        {
            public const int cNOOFRECS = 50;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public FailedLoginDetails[] Data;
            byte _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// One failed attempt: code, time, machine, address, MAC, disk number and a 60-byte remark.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct FailedLoginDetails
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public int _LoginTime;
            public DateTime LoginTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_LoginTime);
                }
                set
                {
                    _LoginTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _MachineID;
            public string MachineID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_MachineID).Replace("\0", ""));
                }
                set
                {
                    _MachineID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 15)]
            byte[] _ClientIP;
            public string ClientIP
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientIP).Replace("\0", ""));
                }
                set
                {
                    _ClientIP = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _MACAddress;
            public string MACAddress
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_MACAddress).Replace("\0", ""));
                }
                set
                {
                    _MACAddress = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _HardDiskNo;
            public string HardDiskNo
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_HardDiskNo).Replace("\0", ""));
                }
                set
                {
                    _HardDiskNo = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            /// <summary>
            /// 60-byte remark, cut at 60 characters on write.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 60)]
            byte[] _Remarks;
            public string Remarks
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Remarks).Replace("\0", ""));
                }
                set
                {
                    _Remarks = Encoding.ASCII.GetBytes(value.PadRight(61).Remove(60));
                }
            }
        }

        /// <summary>
        /// One page of 50 ActivityDetails records followed by a one-byte completion flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct SRAULog
        {
            public const int cNOOFRECS = 50;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public ActivityDetails[] Data;
            byte _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// One logged action: affected code, acting code, a time and 50 bytes of description.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ActivityDetails
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ActionBy;
            public string ActionBy
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ActionBy).Replace("\0", ""));
                }
                set
                {
                    _ActionBy = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            /// <summary>
            /// Public raw time value; ActivityOn converts it through the mdlCommon helpers.
            /// </summary>
            public int _ActivityOn;
            public DateTime ActivityOn
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_ActivityOn);
                }
                set
                {
                    _ActivityOn = mdlCommon.SecondsFrom1980(value);
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
            byte[] _Activity;
            public string Activity
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Activity).Replace("\0", ""));
                }
                set
                {
                    _Activity = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50));
                }
            }
        }

        /// <summary>
        /// One page of active sessions: 50 ActiveClientDetails plus a one-byte completion flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ActiveClientsLog
        {
            public const int cNOOFRECS = 50;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public ActiveClientDetails[] Data;
            byte _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// An active session: code, login time and 15-character text address, 29 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ActiveClientDetails
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public int _LoginTime;
            public DateTime LoginTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_LoginTime);
                }
                set
                {
                    _LoginTime = mdlCommon.SecondsFrom1980(value);
                }
            }
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 15)]
            byte[] _ClientIP;
            public string ClientIP
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientIP).Replace("\0", ""));
                }
                set
                {
                    _ClientIP = Encoding.ASCII.GetBytes(value.PadRight(16).Remove(15));
                }
            }
        }
        #endregion

        #region Return Messages

        /// <summary>
        /// Numeric message codes, 4 bytes wide in ReturnMsg.MsgCd. Where a member is written in
        /// hex, its trailing comment gives the decimal value.
        /// </summary>
        public enum MessageCodes : int
        {
            /// <summary>
            /// Session messages use the lowest numbers.
            /// </summary>
            Login = 0x1,             // 1
            PwdChg = 0x2,            // 2
            RetMsg = 0x9,            // 9

            /// <summary>
            /// Lists and single-record lookups for the admin screens, 10 to 43.
            /// </summary>
            AllClientCodes = 0xA,    // 10
            AllBranches = 0xB,       // 11
            AllDealerCodes = 0xC,    // 12
            ClientsOfDealers = 0xD,  // 13
            ClientDetails = 0x15,    // 21
            LimitDetails = 0x16,     // 22
            UserInfoDetails = 0x17,  // 23
            AddClient = 0x1F,        // 31
            AddDealer = 32,          // 32
            ModifyClient = 33,       // 33
            ModifyDealer = 34,       // 34
            MarginInfo = 40,         // 40
            Holding = 0x2A,          // 42
            PaymentLog = 0x2B,       // 43

            /// <summary>
            /// Summary, reset, suspension and margin actions, 51 to 62.
            /// </summary>
            AllClientsSumm = 0x33,   // 51
            ResetPwd = 0x34,         // 52
            ResetTrxPwd = 0x35,      // 53
            ResetBothPwd = 0x36,     // 54
            SuspendClient = 0x37,    // 55
            RevokeSuspension = 0x38, // 56
            ReactivateClient = 0x39, // 57
            UnlockClient = 58,       // 58
            UpdateMargin = 0x3D,     // 61
            MarginDetails = 0x3E,    // 62

            /// <summary>
            /// Log reports, 71 to 81.
            /// </summary>
            LoginLogoffLog = 0x47,   // 71
            PwdChgLog = 0x48,        // 72
            TrxPwdChgLog = 0x49,     // 73
            FailedLoginsLog = 0x4A,  // 74
            LimitChangesLog = 0x4B,  // 75
            LockUnlockLog = 0x4C,    // 76
            SuspendRevokeLog = 0x4D, // 77
            ReactivatedLog = 0x4E,   // 78
            ClCrModfLog = 0x4F,      // 79
            ActiveClients = 0x50,    // 80
            ScripDetails = 0x51,     // 81

            /// <summary>
            /// Exposure, position and pending-order reports sit at 551 to 558. OrderError (99),
            /// KilledByExch (205), the two report codes (46, 48) and the two message lists (600,
            /// 601) are mixed in among them.
            /// </summary>
            DlrwiseExp = 0x227,      // 551
            ClwiseExp = 0x228,       // 552
            ScripwiseNetPosn = 0x229,// 553
            CSNetPosn = 0x22A,       // 554
            SCNetPosn = 0x22B,       // 555
            AllNetPosn = 0x22C,      // 556
            AllPendOrd = 0x22D,      // 557
            BadOrders = 0x22E,       // 558
            OrderError = 0x63,       // 99
            KilledByExch = 0xCD,     // 205
            OrderReport = 0x2E,      // 46
            TradeReport = 0x30,      // 48
            OrderMsgs = 0x258,       // 600
            TradeMsgs = 601,         // 601

            /// <summary>
            /// Requests step by 10: Place, Modify and Cancel are 100, 110 and 120, and their ExPl
            /// forms are 130, 140 and 150.
            /// </summary>
            OrderPlaceRequest = 100,        // 100
            OrderModifyRequest = 110,       // 110
            OrderCancelRequest = 120,       // 120
            OrderExPlPlaceRequest = 130,    // 130
            OrderExPlModifyRequest = 140,   // 140
            OrderExPlCancelRequest = 150,   // 150
            OrdPkt = 160,                   // 160

            /// <summary>
            /// Each stage adds a fixed offset to the request code. Received by broker is +1 (Place
            /// 101, Modify 111), RMS is +2 (102, 112, …) and sent to exchange is +3 (103, 113, …).
            /// </summary>
            OrderPlaceRecdByBroker = 101,   // 101
            OrderModifyRecdByBroker = 111,  // 111
            OrderCancelRecdByBroker = 121,  // 121
            OrderExPlPlaceRecdByBroker = 131,// 131
            OrderExPlModifyRecdByBroker = 141,// 141
            OrderExPlCancelRecdByBroker = 151,// 151

            /// <summary>
            /// RMS stage: request code + 2.
            /// </summary>
            OrderPlaceRMS = 102,            // 102
            OrderModifyRMS = 112,           // 112
            OrderCancelRMS = 122,           // 122
            OrderExPlPlaceRMS = 132,        // 132
            OrderExPlModifyRMS = 142,       // 142
            OrderExPlCancelRMS = 152,       // 152

            /// <summary>
            /// Sent-to-exchange stage: request code + 3.
            /// </summary>
            OrderPlaceSentToExch = 103,     // 103
            OrderModifySentToExch = 113,    // 113
            OrderCancelSentToExch = 123,    // 123
            OrderExPlPlaceSentToExch = 133, // 133
            OrderExPlModifySentToExch = 143,// 143
            OrderExPlCancelSentToExch = 153,// 153

            /// <summary>
            /// Exchange-side codes do not follow the +N pattern. Regular orders sit near 2000 and
            /// ExPl orders near 4000.
            /// </summary>
            OrderPlaceRecdByExch = 2001,        // 2001
            OrderModifyRecdByExch = 2041,       // 2041
            OrderCancelRecdByExch = 2071,       // 2071
            OrderExPlPlaceRecdByExch = 4001,    // 4001
            OrderExPlModifyRecdByExch = 4006,   // 4006
            OrderExPlCancelRecdByExch = 4009,   // 4009

            OrderPlaceExchConf = 2073,      // 2073
            OrderModifyExchConf = 2074,     // 2074
            OrderCancelExchConf = 2075,     // 2075
            OrderExPlPlaceExchConf = 4002,  // 4002
            OrderExPlModifyExchConf = 4007, // 4007
            OrderExPlCancelExchConf = 4010, // 4010

            /// <summary>
            /// The reject codes are not in request order: place 2231, modify 2042, cancel 2072.
            /// </summary>
            OrderPlaceExchReject = 2231,    // 2231
            OrderModifyExchReject = 2042,   // 2042
            OrderCancelExchReject = 2072,   // 2072

            OrderExchFreeze = 2170,         // 2170

            TradeStopLossTriggred = 2212,   // 2212
            TradeConf = 2222,               // 2222

            /// <summary>
            /// Generic stage codes. Only OrdRequest and RecdByBroker are given; the rest count up
            /// by one: ProcByRMS 1102, SentToExch 1103, RecdByExch 1104, ExchConf 1105, ExchRej
            /// 1106, ExchFreeze 1107, ExchKilled 1108.
            /// </summary>
            OrdRequest = 1100,
            RecdByBroker = 1101,
            ProcByRMS,
            SentToExch,
            RecdByExch,
            ExchConf,
            ExchRej,
            ExchFreeze,
            ExchKilled,
        }

        /// <summary>
        /// Carries only an 8-byte broker order id.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        public struct OrdPktReq
        {
            public ulong BrokerOrderID;
        }

        #region Order Message
        /// <summary>
        /// Operation progress, 2-byte values 1 to 3.
        /// </summary>
        public enum eOpStatus : short
        {
            Started = 1,
            InProcess = 2,
            Ended = 3
        }

        /// <summary>
        /// Product type, 2 bytes, numbered from 1.
        /// </summary>
        public enum eProdType : short
        {
            IntraDay = 1,
            Delivery = 2,
            StopLoss = 3
        }

        /// <summary>
        /// Instrument type, 2 bytes; Futures is 0, so a zeroed field reads as Futures.
        /// </summary>
        public enum eInstType : short
        {
            Futures = 0,
            Calls = 1,
            Puts = 2
        }

        /// <summary>
        /// Underlying kind, 2 bytes; Index is 0, the value of a zeroed field.
        /// </summary>
        public enum eUnderlyingType : short
        {
            Index = 0,
            Stock = 1,
        }

        /// <summary>
        /// Time in force, 2 bytes. The values 0, 1, 3 and 6 are fixed, and 2, 4 and 5 are not
        /// defined.
        /// </summary>
        public enum eTimeInForce : short
        {
            Day = 0,
            GTC = 1,
            IOC = 3,
            GTD = 6
        }

        /// <summary>
        /// Account kind, 2 bytes, with values 1, 2 and 4.
        /// </summary>
        public enum eProCli : short
        {
            Cli = 1,
            Pro = 2,
            Warehouse = 4
        }

        /// <summary>
        /// One-byte leg number, 1 to 3. ExchConf places it as its last field.
        /// </summary>
        public enum eLeg : byte
        {
            First = 1,
            Second = 2,
            Third = 3
        }

        /// <summary>
        /// Report selector, 4 bytes; All is -1.
        /// </summary>
        public enum eRepType : int
        {
            OrderBook = 0,
            TradeBook = 1,
            NetPosn = 2,
            ExerBook = 3,
            All = -1
        }

        #region Order Request

        /// <summary>
        /// Full order record, used both for requests and, fifteen at a time, for order report
        /// pages. Pack = 2 keeps every multi-byte field on an even offset. ReqType, Segment and
        /// OrderType lead the record, followed by instrument data, quantities, prices, flags and
        /// ids, timestamps and status text.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        public struct OrderRequest
        {
            public eRequestType ReqType;
            /// <summary>
            /// Segment is declared before the price fields, and LimitPrice and TriggerPrice read it
            /// to pick their scale. Set it before setting either price, because changing it later
            /// changes how stored prices are read.
            /// </summary>
            public ExchSegment Segment;
            public eOrderType OrderType;

            /// <summary>
            /// 4-byte instrument number, sent as given.
            /// </summary>
            public uint Token;

            /// <summary>
            /// 10-byte symbol; the 30-byte ScripName after it is a separate field.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _Symbol;
            public string Symbol
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Symbol).Replace("\0", ""));
                }
                set
                {
                    _Symbol = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 30)]
            byte[] _ScripName;
            public string ScripName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ScripName).Replace("\0", ""));
                }
                set
                {
                    _ScripName = Encoding.ASCII.GetBytes(value.PadRight(31).Remove(30));
                }
            }

            /// <summary>
            /// Two-character series; "EQUITY" would be stored as "EQ".
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            byte[] _Series;
            public string Series
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Series).Replace("\0", ""));
                }
                set
                {
                    _Series = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2));
                }
            }

            /// <summary>
            /// 2-byte enums, aligned under Pack = 2 without padding.
            /// </summary>
            public eInstType InstType;
            public eUnderlyingType UnderlyingType;
            /// <summary>
            /// Public raw expiry time; ExpiryDate converts it through the mdlCommon helpers.
            /// </summary>
            public int _ExpiryDate;
            public DateTime ExpiryDate
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_ExpiryDate);
                }
                set
                {
                    _ExpiryDate = mdlCommon.SecondsFrom1980(value);
                }
            }

            /// <summary>
            /// The strike is always two-decimal hundredths, whatever the segment. With Segment =
            /// NSECurr, a strike of 1.25 is stored as 125 while a limit price of 1.25 is stored as
            /// 12500000.
            /// </summary>
            int _StrikePrice;
            public float StrikePrice
            {
                get
                {
                    return (float)(_StrikePrice / 100.0);
                }
                set
                {
                    _StrikePrice = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            /// <summary>
            /// Plain ints: total quantity and the disclosed part.
            /// </summary>
            public int Qty;
            public int DiscQty;

            /// <summary>
            /// Scaled by GetPrice and SetPrice using this record's Segment. For example, 1234.5 is
            /// stored as 123450 for NSECash and 1.2345 as 12345000 for NSECurr. A value SetPrice
            /// cannot fit is logged there and stored as 0.
            /// </summary>
            public int _LimitPrice;
            public float LimitPrice
            {
                get
                {
                    return GetPrice(_LimitPrice, Segment);
                }
                set
                {
                    _LimitPrice = SetPrice(value, Segment);
                }
            }

            /// <summary>
            /// Same segment-dependent scale as LimitPrice, so it also needs Segment set first.
            /// </summary>
            public int _TriggerPrice;
            public float TriggerPrice
            {
                get
                {
                    return GetPrice(_TriggerPrice, Segment);
                }
                set
                {
                    _TriggerPrice = SetPrice(value, Segment);
                }
            }

            /// <summary>
            /// One-byte 0/1 flags follow. Each reads true only when its byte is exactly 1.
            /// </summary>
            byte _AtMarket;
            public bool AtMarket
            {
                get
                {
                    return _AtMarket == 1;
                }
                set
                {
                    if (value)
                        _AtMarket = 1;
                    else
                        _AtMarket = 0;
                }
            }

            byte _StopLoss;
            public bool StopLoss
            {
                get
                {
                    return _StopLoss == 1;
                }
                set
                {
                    if (value)
                        _StopLoss = 1;
                    else
                        _StopLoss = 0;
                }
            }

            byte _IOC;
            public bool IOC
            {
                get
                {
                    return _IOC == 1;
                }
                set
                {
                    if (value)
                        _IOC = 1;
                    else
                        _IOC = 0;
                }
            }

            /// <summary>
            /// 2-byte product type placed between the one-byte flags.
            /// </summary>
            public eProdType ProdType;

            byte _AfterHours;
            public bool AfterHours
            {
                get
                {
                    return _AfterHours == 1;
                }
                set
                {
                    if (value)
                        _AfterHours = 1;
                    else
                        _AfterHours = 0;
                }
            }

            /// <summary>
            /// 10-byte code of the account the order is for.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            /// <summary>
            /// 10-byte code of whoever entered the order; it may differ from ClientCode.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _OrderRequesterCode;
            public string OrderRequesterCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_OrderRequesterCode).Replace("\0", ""));
                }
                set
                {
                    _OrderRequesterCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            /// <summary>
            /// 2-byte ProCli followed by an unsigned 16-bit local id, which can hold only 0 to
            /// 65535.
            /// </summary>
            public eProCli ProCli;
            public UInt16 LocalOrderID;

            /// <summary>
            /// Local order time, converted through the mdlCommon helpers like the other time
            /// fields.
            /// </summary>
            int _LocalOrderTime;
            public DateTime LocalOrderTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_LocalOrderTime);
                }
                set
                {
                    _LocalOrderTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            /// <summary>
            /// 8-byte unsigned broker id, matching OrdPktReq and the confirmation structs.
            /// </summary>
            public ulong BrokerOrderID;

            int _BrokerOrderTime;
            public DateTime BrokerOrderTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_BrokerOrderTime);
                }
                set
                {
                    _BrokerOrderTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            /// <summary>
            /// Two unsigned 16-bit ids, also carried by OrderConf and StratOrderConf.
            /// </summary>
            public ushort LocalStratID;
            public ushort StratID;

            /// <summary>
            /// Status as 20 characters of text, unlike the numeric Status in OrderConf and
            /// ExchConf.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _Status;
            public string Status
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Status).Replace("\0", ""));
                }
                set
                {
                    _Status = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            /// <summary>
            /// 100-byte message text, cut at 100 characters on write.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 100)]
            byte[] _Msg;
            public string Msg
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Msg).Replace("\0", ""));
                }
                set
                {
                    _Msg = Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100));
                }
            }

            byte _SLTriggered;
            public bool SLTriggered
            {
                get
                {
                    return _SLTriggered == 1;
                }
                set
                {
                    if (value)
                        _SLTriggered = 1;
                    else
                        _SLTriggered = 0;
                }
            }

            /// <summary>
            /// 8-byte exchange order id; its time sits in the public raw int after it.
            /// </summary>
            public ulong ExchOrderID;

            public int _ExchOrderTime;
            public DateTime ExchOrderTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_ExchOrderTime);
                }
                set
                {
                    _ExchOrderTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            /// <summary>
            /// Public raw times, each with a DateTime property converting through the mdlCommon
            /// helpers.
            /// </summary>
            public int _LastModifiedTime;
            public DateTime LastModifiedTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_LastModifiedTime);
                }
                set
                {
                    _LastModifiedTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            public int _LastTradedTime;
            public DateTime LastTradedTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_LastTradedTime);
                }
                set
                {
                    _LastTradedTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            /// <summary>
            /// Traded, pending and previous quantities, plus the broker id of the order this one
            /// replaced, all sent as given.
            /// </summary>
            public int TrdQty;
            public int PendQty;
            public int OldQty;
            public ulong OldBrokerOrderID;

            /// <summary>
            /// 8-byte value sent as given.
            /// </summary>
            public long NNFField;

            byte _ExPL;
            public bool ExPL
            {
                get
                {
                    return _ExPL == 1;
                }
                set
                {
                    if (value)
                        _ExPL = 1;
                    else
                        _ExPL = 0;
                }
            }
            /// <summary>
            /// Read-only text view of the same byte as ExPL: "Y" only when the byte is exactly 1,
            /// "N" for every other value.
            /// </summary>
            public string sExPL
            {
                get
                {
                    if (_ExPL == 1)
                        return "Y";
                    else
                        return "N";
                }
            }

            byte _ExerciseOrd;
            public bool ExerciseOrd
            {
                get
                {
                    return _ExerciseOrd == 1;
                }
                set
                {
                    if (value)
                        _ExerciseOrd = 1;
                    else
                        _ExerciseOrd = 0;
                }
            }

            /// <summary>
            /// 20-byte id text with the usual pad, cut and trim.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _SecID;
            public string SecID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_SecID).Replace("\0", ""));
                }
                set
                {
                    _SecID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            /// <summary>
            /// 2-byte time in force, then a 4-byte lot size sent as given.
            /// </summary>
            public eTimeInForce TimeInForce;
            public int MarketLot;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _IMOrderID;
            public string IMOrderID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_IMOrderID).Replace("\0", ""));
                }
                set
                {
                    _IMOrderID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }
        }

        #endregion

        #region Order Response

        /// <summary>
        /// Order confirmation: the same leading ReqType, Segment and OrderType as OrderRequest,
        /// codes, ids and strategy ids. Then a numeric status, quantity, a segment-scaled price, a
        /// 100-byte message, two flags and a 20-byte id.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        public struct OrderConf
        {
            public eRequestType ReqType;
            public ExchSegment Segment;
            public eOrderType OrderType;

            public uint Token;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _OrderRequesterCode;
            public string OrderRequesterCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_OrderRequesterCode).Replace("\0", ""));
                }
                set
                {
                    _OrderRequesterCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public UInt16 LocalOrderID;
            public ulong BrokerOrderID;

            int _BrokerOrderTime;
            public DateTime BrokerOrderTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_BrokerOrderTime);
                }
                set
                {
                    _BrokerOrderTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            public ushort LocalStratID;
            public ushort StratID;

            /// <summary>
            /// Numeric status here, where OrderRequest keeps status as text.
            /// </summary>
            public short Status;

            public int Qty;

            /// <summary>
            /// Uses the confirmation's own Segment for scaling, so Segment must already hold the
            /// right value when Price is set or read.
            /// </summary>
            public int _Price;
            public float Price
            {
                get
                {
                    return GetPrice(_Price, Segment);

                }
                set
                {
                    _Price = SetPrice(value, Segment);
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 100)]
            byte[] _Msg;
            public string Msg
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Msg).Replace("\0", ""));
                }
                set
                {
                    _Msg = Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100));
                }
            }

            byte _ExPL;
            public bool ExPL
            {
                get
                {
                    return _ExPL == 1;
                }
                set
                {
                    if (value)
                        _ExPL = 1;
                    else
                        _ExPL = 0;
                }
            }
            /// <summary>
            /// Read-only text view of the ExPL byte: "Y" only for 1.
            /// </summary>
            public string sExPL
            {
                get
                {
                    if (_ExPL == 1)
                        return "Y";
                    else
                        return "N";
                }
            }

            byte _ExerciseOrd;
            public bool ExerciseOrd
            {
                get
                {
                    return _ExerciseOrd == 1;
                }
                set
                {
                    if (value)
                        _ExerciseOrd = 1;
                    else
                        _ExerciseOrd = 0;
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _SecID;
            public string SecID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_SecID).Replace("\0", ""));
                }
                set
                {
                    _SecID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }
        }

        /// <summary>
        /// Strategy confirmation: two 16-bit ids, a 2-byte status and a 100-byte message, 106
        /// bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        public struct StratOrderConf
        {
            public ushort LocalStratID;
            public ushort StratID;
            public short Status;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 100)]
            byte[] _Msg;
            public string Msg
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Msg).Replace("\0", ""));
                }
                set
                {
                    _Msg = Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100));
                }
            }
        }

        /// <summary>
        /// Exchange confirmation: order identity, quantity and segment-scaled price, codes, broker
        /// and exchange ids, exchange time, reply and error codes, status, message, flag, two
        /// 20-byte ids and the leg number.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        public struct ExchConf
        {
            public eRequestType ReqType;
            public ExchSegment Segment;
            public eOrderType OrderType;

            public uint Token;

            public int Qty;

            /// <summary>
            /// Segment-dependent price, like OrderConf.Price.
            /// </summary>
            public int _Price;
            public float Price
            {
                get
                {
                    return GetPrice(_Price, Segment);
                }
                set
                {
                    _Price = SetPrice(value, Segment);
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _OrderRequesterCode;
            public string OrderRequesterCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_OrderRequesterCode).Replace("\0", ""));
                }
                set
                {
                    _OrderRequesterCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public ulong BrokerOrderID;
            public ulong ExchOrderID;

            public int _ExchOrderTime;
            public DateTime ExchOrderTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_ExchOrderTime);
                }
                set
                {
                    _ExchOrderTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            /// <summary>
            /// A 2-byte reply code and a 4-byte error code, both sent as given.
            /// </summary>
            public short ExchReplyCode;
            public int ErrCode;

            public short Status;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 100)]
            byte[] _Msg;
            public string Msg
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Msg).Replace("\0", ""));
                }
                set
                {
                    _Msg = Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100));
                }
            }

            byte _ExPL;
            public bool ExPL
            {
                get
                {
                    return _ExPL == 1;
                }
                set
                {
                    if (value)
                        _ExPL = 1;
                    else
                        _ExPL = 0;
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _SecID;
            public string SecID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_SecID).Replace("\0", ""));
                }
                set
                {
                    _SecID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _IMOrderID;
            public string IMOrderID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_IMOrderID).Replace("\0", ""));
                }
                set
                {
                    _IMOrderID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            /// <summary>
            /// One-byte leg number at the end of the record.
            /// </summary>
            public eLeg Leg;
        }

        /// <summary>
        /// Trade confirmation: order identity, the order's three quantities, a segment-scaled trade
        /// price, codes, ids, the trade time, three flags and three 20-byte ids. TradesReportRes
        /// sends twenty per page.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        public struct TradeConf
        {
            public eRequestType ReqType;
            public ExchSegment Segment;
            public eOrderType OrderType;

            public uint Token;

            /// <summary>
            /// Quantities are plain ints. For a partial fill, TrdQty and PendQty describe the state
            /// after this trade as reported.
            /// </summary>
            public int OrderQty;
            public int TrdQty;
            public int PendQty;

            /// <summary>
            /// Segment-dependent trade price, so Segment must be set first.
            /// </summary>
            public int _TrdPrice;
            public float TrdPrice
            {
                get
                {
                    return GetPrice(_TrdPrice, Segment);
                }
                set
                {
                    _TrdPrice = SetPrice(value, Segment);
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _OrderRequesterCode;
            public string OrderRequesterCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_OrderRequesterCode).Replace("\0", ""));
                }
                set
                {
                    _OrderRequesterCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public ulong BrokerOrderID;
            public ulong ExchOrderID;
            /// <summary>
            /// 4-byte exchange trade id, while the two order ids before it are 8 bytes.
            /// </summary>
            public int ExchTradeID;

            public int _ExchTradeTime;
            public DateTime ExchTradeTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_ExchTradeTime);
                }
                set
                {
                    _ExchTradeTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            /// <summary>
            /// One-byte 0/1 flags; only 1 reads as true.
            /// </summary>
            byte _AtMarket;
            public bool AtMarket
            {
                get
                {
                    return _AtMarket == 1;
                }
                set
                {
                    if (value)
                        _AtMarket = 1;
                    else
                        _AtMarket = 0;
                }
            }

            byte _WithSL;
            public bool WithSL
            {
                get
                {
                    return _WithSL == 1;
                }
                set
                {
                    if (value)
                        _WithSL = 1;
                    else
                        _WithSL = 0;
                }
            }

            /// <summary>
            /// Here the ExPL flag takes four bytes on the wire, unlike the one-byte ExPL of the
            /// order structs. The bool property still treats only 1 as true.
            /// </summary>
            int _ExPL;
            public bool ExPL
            {
                get
                {
                    return _ExPL == 1;
                }
                set
                {
                    if (value)
                        _ExPL = 1;
                    else
                        _ExPL = 0;
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _SecID;
            public string SecID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_SecID).Replace("\0", ""));
                }
                set
                {
                    _SecID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _IMOrderID;
            public string IMOrderID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_IMOrderID).Replace("\0", ""));
                }
                set
                {
                    _IMOrderID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _IMTradeID;
            public string IMTradeID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_IMTradeID).Replace("\0", ""));
                }
                set
                {
                    _IMTradeID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }
        }
        #endregion

        #region others
        #region MarginInfo
        /// <summary>
        /// Request naming one 10-byte client code.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct MarginInfoRequest
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }
        }

        /// <summary>
        /// Margin reply: a 10-byte code and five amounts in long hundredths, 50 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct MarginInfoResponse
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            /// <summary>
            /// Each amount here is stored ×100 in a long. Setting 25000.5 stores 2500050, and
            /// overflow or NaN throws from the checked conversion.
            /// </summary>
            long _OpeningMargin;
            public double OpeningMargin
            {
                get
                {
                    return _OpeningMargin / 100.0D;
                }
                set
                {
                    _OpeningMargin = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _Additional;
            public double Additional
            {
                get
                {
                    return _Additional / 100.0D;
                }
                set
                {
                    _Additional = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _Mgn4Position;
            public double Mgn4Position
            {
                get
                {
                    return _Mgn4Position / 100.0D;
                }
                set
                {
                    _Mgn4Position = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _Mgn4PendOrd;
            public double Mgn4PendOrd
            {
                get
                {
                    return _Mgn4PendOrd / 100.0D;
                }
                set
                {
                    _Mgn4PendOrd = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _AvailableMargin;
            public double AvailableMargin
            {
                get
                {
                    return _AvailableMargin / 100.0D;
                }
                set
                {
                    _AvailableMargin = checked((long)Math.Round(value * 100.0D));
                }
            }
        }
        #endregion

        #region Holding
        /// <summary>
        /// Request naming one 10-byte client code.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct HoldingRequest
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }
        }

        /// <summary>
        /// Holding reply: a code, 50 HoldingData records and a 2-byte completion flag. No
        /// StructLayout attribute is given, so the default sequential layout with default packing
        /// applies and multi-byte fields can be aligned with padding, unlike the Pack = 1 structs.
        /// </summary>
        public struct HoldingResponse
        {
            public const int cNOOFRECS = 50;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public HoldingData[] Data;
            /// <summary>
            /// A 2-byte flag here, unlike the one-byte flags of the log pages; still only 1 reads
            /// as true.
            /// </summary>
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// Six 4-byte fields, 24 bytes, sent as given. BuyMargin has no scaling property.
        /// </summary>
        public struct HoldingData
        {
            public uint BSECode;
            public uint NSECode;
            public int BoDQty;
            public int SoldInNSE;
            public int SoldInBSE;
            public int BuyMargin;
        }
        #endregion

        #region PaymentCollection
        /// <summary>
        /// Request naming one 10-byte client code.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct PaymentLogRequest
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }
        }

        /// <summary>
        /// Payment log reply: a code, 50 PaymentLogData entries and a 2-byte completion flag. It
        /// too has default layout and packing.
        /// </summary>
        public struct PaymentLogResponse
        {
            public const int cNOOFRECS = 50;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public PaymentLogData[] Data;
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        public struct PaymentLogData
        {
            /// <summary>
            /// Amount in hundredths in a long: 99.99 is stored as 9999.
            /// </summary>
            long _Amt;
            public double Amt
            {
                get
                {
                    return _Amt / 100.0D;
                }
                set
                {
                    _Amt = checked((long)Math.Round(value * 100.0D));
                }
            }

            public long BankID;

            /// <summary>
            /// 8-byte bank id and, further on, an 8-byte account number, both plain signed
            /// integers.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 100)]
            byte[] _BankName;
            public string BANKNAME
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_BankName).Replace("\0", ""));
                }
                set
                {
                    _BankName = Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100));
                }
            }

            public long AccNo;

            /// <summary>
            /// Segment held as up to 10 characters of text, not as an ExchSegment value.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _Segment;
            public string Segment
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Segment).Replace("\0", ""));
                }
                set
                {
                    _Segment = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public int _ReqDateTime;
            public DateTime ReqDateTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_ReqDateTime);
                }
                set
                {
                    _ReqDateTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            /// <summary>
            /// 4-byte unsigned flag; PAID reads true only when it is exactly 1 and writes 1 or 0.
            /// </summary>
            public uint _PAID;
            public bool PAID
            {
                get
                {
                    return _PAID == 1uL;
                }
                set
                {
                    if (value)
                        _PAID = 1u;
                    else
                        _PAID = 0u;
                }
            }

            /// <summary>
            /// 4-byte id sent as given.
            /// </summary>
            public uint BIDID;
        }
        #endregion

        #region OrderReport

        /// <summary>
        /// Report request: a 10-byte code and two time bounds. The bounds are plain ints with no
        /// DateTime wrapper, so callers must supply already-encoded values.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct OrdersTradesReportRequest
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public int StartExchTime;
            public int EndExchTime;
        }

        /// <summary>
        /// One page of an order report: 15 full OrderRequest records followed by a 2-byte flag that
        /// reads true only for 1.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct OrdersReportRes
        {
            public const int cNOOFRECS = 15;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public OrderRequest[] Data;
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// One page of a trade report: 20 TradeConf records followed by a 2-byte completion flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct TradesReportRes
        {
            public const int cNOOFRECS = 20;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public TradeConf[] Data;
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// Flat trade row. Unlike TradeConf, Rate, ExchangeTradeTime and the ids are plain integers
        /// with no conversion properties, so callers scale and convert them themselves.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct TradesReport_Data
        {
            public ExchSegment Segment;
            public eOrderType OrderType;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _OrderRequesterCode;
            public string OrderRequesterCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_OrderRequesterCode).Replace("\0", ""));
                }
                set
                {
                    _OrderRequesterCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public uint Token;

            /// <summary>
            /// Symbol here is 50 bytes, not the 10 used in OrderRequest.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
            byte[] _Symbol;
            public string Symbol
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Symbol).Replace("\0", ""));
                }
                set
                {
                    _Symbol = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50));
                }
            }

            /// <summary>
            /// Signed 8-byte exchange id, sent as given.
            /// </summary>
            public long ExchangeOrderID;

            public int Qty;
            public int OrgQty;
            public int PendingQty;
            public int ExchangeTradeID;
            public int ExchangeTradeTime;
            public int Rate;
            public ulong BrokerOrderID;

            /// <summary>
            /// One-byte 0/1 flags; only 1 reads as true.
            /// </summary>
            byte _AtMarket;
            public bool AtMarket
            {
                get
                {
                    return _AtMarket == 1;
                }
                set
                {
                    if (value)
                        _AtMarket = 1;
                    else
                        _AtMarket = 0;
                }
            }

            byte _WithSL;
            public bool WithSL
            {
                get
                {
                    return _WithSL == 1;
                }
                set
                {
                    if (value)
                        _WithSL = 1;
                    else
                        _WithSL = 0;
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _SecID;
            public string SecID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_SecID).Replace("\0", ""));
                }
                set
                {
                    _SecID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _IMOrderID;
            public string IMOrderID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_IMOrderID).Replace("\0", ""));
                }
                set
                {
                    _IMOrderID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _IMTradeID;
            public string IMTradeID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_IMTradeID).Replace("\0", ""));
                }
                set
                {
                    _IMTradeID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }
        }
        #endregion

        #region OrderTradesMsgs
        /// <summary>
        /// One page of order and trade messages: 15 MsgDetail records plus a 2-byte completion
        /// flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct OrderTradesMsgRes
        {
            public const int cNOOFRECS = 15;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public MsgDetail[] Data;
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// One order or trade message under Pack = 2. Segment comes before LimitPrice and
        /// TriggerPrice, and both prices use it to choose their scale.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        public struct MsgDetail
        {
            /// <summary>
            /// Order time, converted through SecondsFrom1980ToDt and SecondsFrom1980.
            /// </summary>
            int _OrderTime;
            public DateTime OrderTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_OrderTime);
                }
                set
                {
                    _OrderTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _OrderRequesterCode;
            public string OrderRequesterCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_OrderRequesterCode).Replace("\0", ""));
                }
                set
                {
                    _OrderRequesterCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public ExchSegment Segment;

            public uint Token;
            public int Qty;
            public int TrdQty;
            public int PendQty;

            /// <summary>
            /// Segment-dependent price via GetPrice and SetPrice; set Segment first.
            /// </summary>
            public int _LimitPrice;
            public float LimitPrice
            {
                get
                {
                    return GetPrice(_LimitPrice, Segment);
                }
                set
                {
                    _LimitPrice = SetPrice(value, Segment);
                }
            }

            /// <summary>
            /// Same segment-dependent scaling as LimitPrice.
            /// </summary>
            public int _TriggerPrice;
            public float TriggerPrice
            {
                get
                {
                    return GetPrice(_TriggerPrice, Segment);
                }
                set
                {
                    _TriggerPrice = SetPrice(value, Segment);
                }
            }

            /// <summary>
            /// 2-byte request kind and side, then an 8-byte exchange id and two plain ints for the
            /// trade id and time.
            /// </summary>
            public eRequestType ReqType;
            public eOrderType OrderType;
            public ulong ExchOrderID;
            public int ExchangeTradeID;
            public int ExchangeTradeTime;

            /// <summary>
            /// 20-byte status text with the usual pad, cut and trim.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _Status;
            public string Status
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Status).Replace("\0", ""));
                }
                set
                {
                    _Status = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 100)]
            byte[] _Msg;
            public string Msg
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Msg).Replace("\0", ""));
                }
                set
                {
                    _Msg = Encoding.ASCII.GetBytes(value.PadRight(101).Remove(100));
                }
            }

            /// <summary>
            /// Four one-byte flags follow; each reads true only for 1.
            /// </summary>
            byte _AtMarket;
            public bool AtMarket
            {
                get
                {
                    return _AtMarket == 1;
                }
                set
                {
                    if (value)
                        _AtMarket = 1;
                    else
                        _AtMarket = 0;
                }
            }

            byte _StopLoss;
            public bool StopLoss
            {
                get
                {
                    return _StopLoss == 1;
                }
                set
                {
                    if (value)
                        _StopLoss = 1;
                    else
                        _StopLoss = 0;
                }
            }

            byte _IOC;
            public bool IOC
            {
                get
                {
                    return _IOC == 1;
                }
                set
                {
                    if (value)
                        _IOC = 1;
                    else
                        _IOC = 0;
                }
            }

            byte _AfterHours;
            public bool AfterHours
            {
                get
                {
                    return _AfterHours == 1;
                }
                set
                {
                    if (value)
                        _AfterHours = 1;
                    else
                        _AfterHours = 0;
                }
            }
        }
        #endregion

        #region NetPosn
        #region ScripDetails
        /// <summary>
        /// One page of scrip master data: 500 ScripDetails_Data records of 56 bytes each plus a
        /// 2-byte flag, 28002 bytes with Pack = 1.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ScripDetails
        {
            public const int cNOOFRECS = 500;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public ScripDetails_Data[] Data;
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// Scrip master row: two one-letter exchange codes, a 4-byte code, a 30-byte name, a 2-byte
        /// series, six one-letter fields and a 12-byte ISIN, 56 bytes in all.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ScripDetails_Data
        {
            /// <summary>
            /// One-letter field. The setter pads to 2 and keeps only the first character, so "NSE"
            /// is stored as "N". The Exch and ExchType letters can be passed to GetSegment(string,
            /// string).
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _Exch;
            public string Exch
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Exch).Replace("\0", ""));
                }
                set
                {
                    _Exch = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            /// <summary>
            /// One-letter type code stored like Exch.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _ExchType;
            public string ExchType
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ExchType).Replace("\0", ""));
                }
                set
                {
                    _ExchType = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            public uint ScripCode;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 30)]
            byte[] _ScripName;
            public string ScripName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ScripName).Replace("\0", ""));
                }
                set
                {
                    _ScripName = Encoding.ASCII.GetBytes(value.PadRight(31).Remove(30));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            byte[] _Series;
            public string Series
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Series).Replace("\0", ""));
                }
                set
                {
                    _Series = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2));
                }
            }

            /// <summary>
            /// Single-character attributes, each keeping only the first character of what is
            /// assigned.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _Category;
            public string Category
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Category).Replace("\0", ""));
                }
                set
                {
                    _Category = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _Trade;
            public string Trade
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Trade).Replace("\0", ""));
                }
                set
                {
                    _Trade = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _T2T;
            public string T2T
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_T2T).Replace("\0", ""));
                }
                set
                {
                    _T2T = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _ShortSell;
            public string ShortSell
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ShortSell).Replace("\0", ""));
                }
                set
                {
                    _ShortSell = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _Master;
            public string Master
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Master).Replace("\0", ""));
                }
                set
                {
                    _Master = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _NRI;
            public string NRI
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_NRI).Replace("\0", ""));
                }
                set
                {
                    _NRI = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            /// <summary>
            /// 12-byte ISIN text, cut to 12 characters on write.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 12)]
            byte[] _ISIN;
            public string ISIN
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ISIN).Replace("\0", ""));
                }
                set
                {
                    _ISIN = Encoding.ASCII.GetBytes(value.PadRight(13).Remove(12));
                }
            }
        }
        #endregion

        /// <summary>
        /// One page of dealer exposure: 25 DlrwiseExp_Data rows plus a 2-byte completion flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct DlrwiseExp
        {
            public const int cNOOFRECS = 25;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public DlrwiseExp_Data[] Data;
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// Dealer exposure row: 10-byte code, 50-byte name, eleven 8-byte amounts in hundredths and
        /// a 2-byte client count, 150 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct DlrwiseExp_Data
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _DealerCode;
            public string DealerCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_DealerCode).Replace("\0", ""));
                }
                set
                {
                    _DealerCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
            byte[] _DealerName;
            public string DealerName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_DealerName).Replace("\0", ""));
                }
                set
                {
                    _DealerName = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50));
                }
            }

            /// <summary>
            /// Every amount in this row is stored ×100 in a long. Assigning 1234.56 stores 123456,
            /// and overflow or NaN throws OverflowException to the caller.
            /// </summary>
            long _BuyVal;
            public double BuyVal
            {
                get
                {
                    return _BuyVal / 100.0D;
                }
                set
                {
                    _BuyVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _SellVal;
            public double SellVal
            {
                get
                {
                    return _SellVal / 100.0D;
                }
                set
                {
                    _SellVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _GrossTrd;
            public double GrossTrd
            {
                get
                {
                    return _GrossTrd / 100.0D;
                }
                set
                {
                    _GrossTrd = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _Exposure;
            public double Exposure
            {
                get
                {
                    return _Exposure / 100.0D;
                }
                set
                {
                    _Exposure = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _BkdPL;
            public double BkdPL
            {
                get
                {
                    return _BkdPL / 100.0D;
                }
                set
                {
                    _BkdPL = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _MTMPL;
            public double MTMPL
            {
                get
                {
                    return _MTMPL / 100.0D;
                }
                set
                {
                    _MTMPL = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _OpenMgn;
            public double OpenMgn
            {
                get
                {
                    return _OpenMgn / 100.0D;
                }
                set
                {
                    _OpenMgn = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _AddlMgn;
            public double AddlMgn
            {
                get
                {
                    return _AddlMgn / 100.0D;
                }
                set
                {
                    _AddlMgn = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _MgnOnOpen;
            public double MgnOnOpen
            {
                get
                {
                    return _MgnOnOpen / 100.0D;
                }
                set
                {
                    _MgnOnOpen = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _MgnOnPend;
            public double MgnOnPend
            {
                get
                {
                    return _MgnOnPend / 100.0D;
                }
                set
                {
                    _MgnOnPend = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _AvlbMgn;
            public double AvlbMgn
            {
                get
                {
                    return _AvlbMgn / 100.0D;
                }
                set
                {
                    _AvlbMgn = checked((long)Math.Round(value * 100.0D));
                }
            }

            /// <summary>
            /// 2-byte count sent as given.
            /// </summary>
            public short Clients;
        }

        /// <summary>
        /// One page of client exposure: 25 ClwiseExp_Data rows plus a 2-byte completion flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ClwiseExp
        {
            public const int cNOOFRECS = 25;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public ClwiseExp_Data[] Data;
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// Client exposure row: client code and name, dealer code and the same eleven
        /// long-hundredths amounts as the dealer row, 158 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ClwiseExp_Data
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
            byte[] _ClientName;
            public string ClientName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientName).Replace("\0", ""));
                }
                set
                {
                    _ClientName = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _DealerCode;
            public string DealerCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_DealerCode).Replace("\0", ""));
                }
                set
                {
                    _DealerCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            /// <summary>
            /// Same long-hundredths encoding as the dealer row's amounts.
            /// </summary>
            long _BuyVal;
            public double BuyVal
            {
                get
                {
                    return _BuyVal / 100.0D;
                }
                set
                {
                    _BuyVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _SellVal;
            public double SellVal
            {
                get
                {
                    return _SellVal / 100.0D;
                }
                set
                {
                    _SellVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _GrossTrd;
            public double GrossTrd
            {
                get
                {
                    return _GrossTrd / 100.0D;
                }
                set
                {
                    _GrossTrd = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _Exposure;
            public double Exposure
            {
                get
                {
                    return _Exposure / 100.0D;
                }
                set
                {
                    _Exposure = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _BkdPL;
            public double BkdPL
            {
                get
                {
                    return _BkdPL / 100.0D;
                }
                set
                {
                    _BkdPL = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _MTMPL;
            public double MTMPL
            {
                get
                {
                    return _MTMPL / 100.0D;
                }
                set
                {
                    _MTMPL = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _OpenMgn;
            public double OpenMgn
            {
                get
                {
                    return _OpenMgn / 100.0D;
                }
                set
                {
                    _OpenMgn = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _AddlMgn;
            public double AddlMgn
            {
                get
                {
                    return _AddlMgn / 100.0D;
                }
                set
                {
                    _AddlMgn = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _MgnOnOpen;
            public double MgnOnOpen
            {
                get
                {
                    return _MgnOnOpen / 100.0D;
                }
                set
                {
                    _MgnOnOpen = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _MgnOnPend;
            public double MgnOnPend
            {
                get
                {
                    return _MgnOnPend / 100.0D;
                }
                set
                {
                    _MgnOnPend = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _AvlbMgn;
            public double AvlbMgn
            {
                get
                {
                    return _AvlbMgn / 100.0D;
                }
                set
                {
                    _AvlbMgn = checked((long)Math.Round(value * 100.0D));
                }
            }
        }

        /// <summary>
        /// One page of scrip positions: 25 ScripwiseNetPosn_Data rows plus a 2-byte completion
        /// flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ScripwiseNetPosn
        {
            public const int cNOOFRECS = 25;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public ScripwiseNetPosn_Data[] Data;
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// Scrip position row: code, name, two-character segment text, one-letter category, six
        /// long-hundredths amounts, two quantities and a 2-byte flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ScripwiseNetPosn_Data
        {
            public uint ScripCode;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 30)]
            byte[] _ScripName;
            public string ScripName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ScripName).Replace("\0", ""));
                }
                set
                {
                    _ScripName = Encoding.ASCII.GetBytes(value.PadRight(31).Remove(30));
                }
            }

            /// <summary>
            /// Segment is two characters of text here, not an ExchSegment value.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            byte[] _Segment;
            public string Segment
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Segment).Replace("\0", ""));
                }
                set
                {
                    _Segment = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _Category;
            public string Category
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Category).Replace("\0", ""));
                }
                set
                {
                    _Category = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            /// <summary>
            /// Amounts are ×100 in a long, the same as in the exposure rows.
            /// </summary>
            long _BuyVal;
            public double BuyVal
            {
                get
                {
                    return _BuyVal / 100.0D;
                }
                set
                {
                    _BuyVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _SellVal;
            public double SellVal
            {
                get
                {
                    return _SellVal / 100.0D;
                }
                set
                {
                    _SellVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _GrossTrd;
            public double GrossTrd
            {
                get
                {
                    return _GrossTrd / 100.0D;
                }
                set
                {
                    _GrossTrd = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _Exposure;
            public double Exposure
            {
                get
                {
                    return _Exposure / 100.0D;
                }
                set
                {
                    _Exposure = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _BkdPL;
            public double BkdPL
            {
                get
                {
                    return _BkdPL / 100.0D;
                }
                set
                {
                    _BkdPL = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _MTMPL;
            public double MTMPL
            {
                get
                {
                    return _MTMPL / 100.0D;
                }
                set
                {
                    _MTMPL = checked((long)Math.Round(value * 100.0D));
                }
            }

            /// <summary>
            /// Two plain int quantities sent as given.
            /// </summary>
            public int OurQty;
            public int ExchQty;

            /// <summary>
            /// 2-byte flag; reads true only when it is exactly 1.
            /// </summary>
            short _AtCkt;
            public bool AtCkt
            {
                get
                {
                    return _AtCkt == 1;
                }
                set
                {
                    if (value)
                        _AtCkt = 1;
                    else
                        _AtCkt = 0;
                }
            }
        }

        /// <summary>
        /// One page of 25 SCNetPosn_Data rows plus a 2-byte completion flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct SCNetPosn
        {
            public const int cNOOFRECS = 25;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public SCNetPosn_Data[] Data;
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// Position row with quantities, rates and values. Rates are float properties over ints in
        /// hundredths, values are double properties over longs in hundredths.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct SCNetPosn_Data
        {
            public uint ScripCode;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 30)]
            byte[] _ScripName;
            public string ScripName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ScripName).Replace("\0", ""));
                }
                set
                {
                    _ScripName = Encoding.ASCII.GetBytes(value.PadRight(31).Remove(30));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            byte[] _Segment;
            public string Segment
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Segment).Replace("\0", ""));
                }
                set
                {
                    _Segment = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _Category;
            public string Category
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Category).Replace("\0", ""));
                }
                set
                {
                    _Category = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            /// <summary>
            /// Quantity and rate travel as ints and the value as a long. With HoldQty 10 and
            /// HoldRate 123.45, _HoldRate stores 12345. HoldVal is a separate field and is not
            /// computed from the two.
            /// </summary>
            public int HoldQty;
            /// <summary>
            /// Rates are always two-decimal here and ignore the NSECurr scale used by GetPrice.
            /// </summary>
            int _HoldRate;
            public float HoldRate
            {
                get
                {
                    return (float)(_HoldRate / 100.0);
                }
                set
                {
                    _HoldRate = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            long _HoldVal;
            public double HoldVal
            {
                get
                {
                    return _HoldVal / 100.0D;
                }
                set
                {
                    _HoldVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            public int BuyQty;
            int _BuyRate;
            public float BuyRate
            {
                get
                {
                    return (float)(_BuyRate / 100.0);
                }
                set
                {
                    _BuyRate = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            long _BuyVal;
            public double BuyVal
            {
                get
                {
                    return _BuyVal / 100.0D;
                }
                set
                {
                    _BuyVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            public int SellQty;
            int _SellRate;
            public float SellRate
            {
                get
                {
                    return (float)(_SellRate / 100.0);
                }
                set
                {
                    _SellRate = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            long _SellVal;
            public double SellVal
            {
                get
                {
                    return _SellVal / 100.0D;
                }
                set
                {
                    _SellVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            /// <summary>
            /// NetQty and LTP are sent separately. LTP uses the same int-hundredths encoding as the
            /// other rates.
            /// </summary>
            public int NetQty;
            int _LTP;
            public float LTP
            {
                get
                {
                    return (float)(_LTP / 100.0);
                }
                set
                {
                    _LTP = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            long _LiqVal;
            public double LiqVal
            {
                get
                {
                    return _LiqVal / 100.0D;
                }
                set
                {
                    _LiqVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _GrossTrd;
            public double GrossTrd
            {
                get
                {
                    return _GrossTrd / 100.0D;
                }
                set
                {
                    _GrossTrd = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _Exposure;
            public double Exposure
            {
                get
                {
                    return _Exposure / 100.0D;
                }
                set
                {
                    _Exposure = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _BkdPL;
            public double BkdPL
            {
                get
                {
                    return _BkdPL / 100.0D;
                }
                set
                {
                    _BkdPL = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _MTMPL;
            public double MTMPL
            {
                get
                {
                    return _MTMPL / 100.0D;
                }
                set
                {
                    _MTMPL = checked((long)Math.Round(value * 100.0D));
                }
            }
        }

        /// <summary>
        /// One page of 25 AllNetPosn_Data rows plus a 2-byte completion flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct AllNetPosn
        {
            public const int cNOOFRECS = 25;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public AllNetPosn_Data[] Data;
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// The SCNetPosn_Data layout with the client's code and name in front.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct AllNetPosn_Data
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
            byte[] _ClientName;
            public string ClientName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientName).Replace("\0", ""));
                }
                set
                {
                    _ClientName = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50));
                }
            }

            public uint ScripCode;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 30)]
            byte[] _ScripName;
            public string ScripName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ScripName).Replace("\0", ""));
                }
                set
                {
                    _ScripName = Encoding.ASCII.GetBytes(value.PadRight(31).Remove(30));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            byte[] _Segment;
            public string Segment
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Segment).Replace("\0", ""));
                }
                set
                {
                    _Segment = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _Category;
            public string Category
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Category).Replace("\0", ""));
                }
                set
                {
                    _Category = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            public int HoldQty;
            /// <summary>
            /// Int hundredths, like the rates of SCNetPosn_Data.
            /// </summary>
            int _HoldRate;
            public float HoldRate
            {
                get
                {
                    return (float)(_HoldRate / 100.0);
                }
                set
                {
                    _HoldRate = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            long _HoldVal;
            public double HoldVal
            {
                get
                {
                    return _HoldVal / 100.0D;
                }
                set
                {
                    _HoldVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            public int BuyQty;
            int _BuyRate;
            public float BuyRate
            {
                get
                {
                    return (float)(_BuyRate / 100.0);
                }
                set
                {
                    _BuyRate = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            long _BuyVal;
            public double BuyVal
            {
                get
                {
                    return _BuyVal / 100.0D;
                }
                set
                {
                    _BuyVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            public int SellQty;
            int _SellRate;
            public float SellRate
            {
                get
                {
                    return (float)(_SellRate / 100.0);
                }
                set
                {
                    _SellRate = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            long _SellVal;
            public double SellVal
            {
                get
                {
                    return _SellVal / 100.0D;
                }
                set
                {
                    _SellVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            public int NetQty;
            int _LTP;
            public float LTP
            {
                get
                {
                    return (float)(_LTP / 100.0);
                }
                set
                {
                    _LTP = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            long _LiqVal;
            public double LiqVal
            {
                get
                {
                    return _LiqVal / 100.0D;
                }
                set
                {
                    _LiqVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _GrossTrd;
            public double GrossTrd
            {
                get
                {
                    return _GrossTrd / 100.0D;
                }
                set
                {
                    _GrossTrd = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _Exposure;
            public double Exposure
            {
                get
                {
                    return _Exposure / 100.0D;
                }
                set
                {
                    _Exposure = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _BkdPL;
            public double BkdPL
            {
                get
                {
                    return _BkdPL / 100.0D;
                }
                set
                {
                    _BkdPL = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _MTMPL;
            public double MTMPL
            {
                get
                {
                    return _MTMPL / 100.0D;
                }
                set
                {
                    _MTMPL = checked((long)Math.Round(value * 100.0D));
                }
            }
        }

        /// <summary>
        /// One page of 25 AllPendOrd_Data rows plus a 2-byte completion flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct AllPendOrd
        {
            public const int cNOOFRECS = 25;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public AllPendOrd_Data[] Data;
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// Pending order summary per client: code, name, order count and three long-hundredths
        /// amounts, 88 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct AllPendOrd_Data
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
            byte[] _ClientName;
            public string ClientName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientName).Replace("\0", ""));
                }
                set
                {
                    _ClientName = Encoding.ASCII.GetBytes(value.PadRight(51).Remove(50));
                }
            }

            public int Orders;

            long _GrossVal;
            public double GrossVal
            {
                get
                {
                    return _GrossVal / 100.0D;
                }
                set
                {
                    _GrossVal = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _MgnOnPend;
            public double MgnOnPend
            {
                get
                {
                    return _MgnOnPend / 100.0D;
                }
                set
                {
                    _MgnOnPend = checked((long)Math.Round(value * 100.0D));
                }
            }

            long _AvlbMgn;
            public double AvlbMgn
            {
                get
                {
                    return _AvlbMgn / 100.0D;
                }
                set
                {
                    _AvlbMgn = checked((long)Math.Round(value * 100.0D));
                }
            }
        }

        /// <summary>
        /// One page of only 10 BadOrders_Data rows, each ending in a 255-byte remark, plus a 2-byte
        /// completion flag.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct BadOrders
        {
            public const int cNOOFRECS = 10;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = cNOOFRECS)]
            public BadOrders_Data[] Data;
            short _DownloadComplete;
            public bool DownloadComplete
            {
                get
                {
                    return _DownloadComplete == 1;
                }
                set
                {
                    if (value)
                        _DownloadComplete = 1;
                    else
                        _DownloadComplete = 0;
                }
            }
        }

        /// <summary>
        /// Order row whose prices are int hundredths regardless of segment, a 4-byte broker id, the
        /// exchange order id as 20 characters of text, a raw exchange time, status text and a
        /// 255-byte remark.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct BadOrders_Data
        {
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _OrdReqCode;
            public string OrdReqCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_OrdReqCode).Replace("\0", ""));
                }
                set
                {
                    _OrdReqCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _DealerCode;
            public string DealerCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_DealerCode).Replace("\0", ""));
                }
                set
                {
                    _DealerCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            public uint ScripCode;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 30)]
            byte[] _ScripName;
            public string ScripName
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ScripName).Replace("\0", ""));
                }
                set
                {
                    _ScripName = Encoding.ASCII.GetBytes(value.PadRight(31).Remove(30));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
            byte[] _Segment;
            public string Segment
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Segment).Replace("\0", ""));
                }
                set
                {
                    _Segment = Encoding.ASCII.GetBytes(value.PadRight(3).Remove(2));
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _Category;
            public string Category
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Category).Replace("\0", ""));
                }
                set
                {
                    _Category = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            /// <summary>
            /// One-letter side text, keeping only the first character of what is assigned.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            byte[] _BS;
            public string BS
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_BS).Replace("\0", ""));
                }
                set
                {
                    _BS = Encoding.ASCII.GetBytes(value.PadRight(2).Remove(1));
                }
            }

            public int Qty;

            byte _AtMkt;
            public bool AtMkt
            {
                get
                {
                    return _AtMkt == 1;
                }
                set
                {
                    if (value)
                        _AtMkt = 1;
                    else
                        _AtMkt = 0;
                }
            }

            /// <summary>
            /// Rate, trigger and average price are all fixed at two decimals, independent of
            /// segment.
            /// </summary>
            int _Rate;
            public float Rate
            {
                get
                {
                    return (float)(_Rate / 100.0);
                }
                set
                {
                    _Rate = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            byte _WithSL;
            public bool WithSL
            {
                get
                {
                    return _WithSL == 1;
                }
                set
                {
                    if (value)
                        _WithSL = 1;
                    else
                        _WithSL = 0;
                }
            }

            byte _SLTrgrd;
            public bool SLTrgrd
            {
                get
                {
                    return _SLTrgrd == 1;
                }
                set
                {
                    if (value)
                        _SLTrgrd = 1;
                    else
                        _SLTrgrd = 0;
                }
            }

            int _TrgrPr;
            public float TrgrPr
            {
                get
                {
                    return (float)(_TrgrPr / 100.0);
                }
                set
                {
                    _TrgrPr = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            public int TrdQty;

            int _AvgTrdPrice;
            public float AvgTrdPrice
            {
                get
                {
                    return (float)(_AvgTrdPrice / 100.0);
                }
                set
                {
                    _AvgTrdPrice = checked((int)Math.Round((double)(value * 100.0F)));
                }
            }

            /// <summary>
            /// A 4-byte int here, whereas OrderRequest carries BrokerOrderID as an 8-byte ulong.
            /// </summary>
            public int BrokerOrderID;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _ExchOrderID;
            public string ExchOrderID
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ExchOrderID).Replace("\0", ""));
                }
                set
                {
                    _ExchOrderID = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            /// <summary>
            /// Public raw time; LastExchTime converts it through the mdlCommon helpers.
            /// </summary>
            public int _LastExchTime;
            public DateTime LastExchTime
            {
                get
                {
                    return mdlCommon.SecondsFrom1980ToDt(_LastExchTime);
                }
                set
                {
                    _LastExchTime = mdlCommon.SecondsFrom1980(value);
                }
            }

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            byte[] _Status;
            public string Status
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Status).Replace("\0", ""));
                }
                set
                {
                    _Status = Encoding.ASCII.GetBytes(value.PadRight(21).Remove(20));
                }
            }

            public int PendQty;

            /// <summary>
            /// 255-byte remark, cut to 255 characters on write.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 255)]
            byte[] _Remarks;
            public string Remarks
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Remarks).Replace("\0", ""));
                }
                set
                {
                    _Remarks = Encoding.ASCII.GetBytes(value.PadRight(256).Remove(255));
                }
            }
        }
        #endregion
        #endregion

        #region Constants
        /// <summary>
        /// Exchange message entry: two raw code bytes, a DateTime, a 20-byte scrip name and two
        /// longs. ExchMsgResponseNew sends 20 per page.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ExchMessagesNew
        {
            public byte Exch;
            public byte ExchType;
            public DateTime MsgDt;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 20)]
            public byte[] pScripName;
            /// <summary>
            /// This getter trims only spaces and does not remove NULs, so NUL bytes stay in the
            /// result. Unlike the other string getters, it returns an empty string for a null array
            /// or any decoding exception instead of throwing.
            /// </summary>
            public string ScripName
            {
                get
                {
                    string returnVal;
                    try
                    {
                        if (!Information.IsNothing(pScripName))
                        {
                            returnVal = Strings.Trim(Encoding.ASCII.GetString(pScripName));
                        }
                        else
                        {
                            returnVal = "";
                        }
                    }
                    catch (Exception)
                    {
                        returnVal = "";
                    }
                    return returnVal;
                }
                set
                {
                    // Reassigning the parameter pads and cuts it to exactly 20 characters before
                    // encoding.
                    value = value.PadRight(21).Remove(20);
                    pScripName = Encoding.ASCII.GetBytes(value);
                }
            }

            /// <summary>
            /// Two 8-byte values sent as given, with no scaling.
            /// </summary>
            public long MWL;
            public long OPPerc;
        }

        /// <summary>
        /// One ClientDetails followed by exactly four LimitDetails. LD must hold four elements when
        /// marshalled.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ClientData
        {
            public ClientDetails CD;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
            public LimitDetails[] LD;
        }

        /// <summary>
        /// One ClientDetails followed by exactly eight UserInfoDetails.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct DealerData
        {
            public ClientDetails CD;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 8)]
            public UserInfoDetails[] UD;
        }

        /// <summary>
        /// Flag first, then 20 ExchMessagesNew entries. IsDownloadComplete is a raw short with no
        /// bool wrapper, so callers test its value themselves.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ExchMsgResponseNew
        {
            public const int PktSize = 20;
            public short IsDownloadComplete;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = PktSize)]
            public ExchMessagesNew[] AllExchMessages;
        }

        /// <summary>
        /// Generic reply: a 4-byte MessageCodes value, a 10-byte client code, a one-byte success
        /// flag and a 255-byte message, 270 bytes under Pack = 1.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ReturnMsg
        {
            public MessageCodes MsgCd;

            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 10)]
            byte[] _ClientCode;
            public string ClientCode
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_ClientCode).Replace("\0", ""));
                }
                set
                {
                    _ClientCode = Encoding.ASCII.GetBytes(value.PadRight(11).Remove(10));
                }
            }

            /// <summary>
            /// Only 1 reads as success; the setter writes 0 or 1.
            /// </summary>
            byte _Success;
            public bool Success
            {
                get
                {
                    return _Success == 1;
                }
                set
                {
                    if (value)
                        _Success = 1;
                    else
                        _Success = 0;
                }
            }

            /// <summary>
            /// 255-byte message, the widest text field in the generic reply.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 255)]
            byte[] _Msg;
            public string Msg
            {
                get
                {
                    return Strings.Trim(Encoding.ASCII.GetString(_Msg).Replace("\0", ""));
                }
                set
                {
                    _Msg = Encoding.ASCII.GetBytes(value.PadRight(256).Remove(255));
                }
            }
        }

        /// <summary>
        /// Holds a single 4-byte unsigned field and marshals to exactly 4 bytes.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 1)]
        public struct ScripCode
        {
            public uint a;
        }
        #endregion
        #endregion
        #endregion
    }
}
