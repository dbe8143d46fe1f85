/*
 * Defines two fixed-layout market-data records in which prices are stored as whole hundredths and
 * times as an unsigned seconds count, while float and DateTime properties convert on each read and
 * write. Sequential layout with Pack = 2 keeps the fields in declared order with no padding
 * between these 4-byte fields, so a struct's bytes line up with a buffer of the same layout. The
 * properties add no bytes. Time values pass through the SecondsFrom1980 helpers that the static
 * import supplies.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Runtime.InteropServices;
using static ClassLibrary.mdlCommon;

namespace xNeutrinoAdminStructures
{
    public static class mdlBCastStruct
    {
        /// <summary>
        /// Nine 4-byte fields give a 36-byte record, so reordering, adding or resizing fields
        /// changes the wire layout.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        public struct BSETouchline
        {
            public int Token;    // Token
            /// <summary>
            /// Signed, so a negative price can be stored here, unlike the uint prices in
            /// CashNSE_BCast.
            /// </summary>
            public int _LastRate;   // Last traded price
            public uint _Time;    // LTT
            public int _BidRate;   // Best Bid Rate
            public uint BidQty;    // Best Bid Quantity
            public int _OffRate;   // Best Offer Rate
            public uint OffQty;    // Best Offer Quantity
            public uint TotalQty;  // Total Traded Quantity
            public uint LastQty;      // Last traded quantity
            public float LastRate
            {
                get
                {
                    // Dividing by 100 as a double before the float cast turns a stored 12345 into
                    // 123.45.
                    return (float)(_LastRate / (double)100);
                }

                set
                {
                    // Scaling happens in float before Math.Round, whose default banker's rounding
                    // absorbs float error: 0.29 times 100 comes out near 28.999998 and rounds to
                    // 29. A result outside the int range makes Convert.ToInt32 throw
                    // OverflowException.
                    _LastRate = Convert.ToInt32(Math.Round((double)(value * 100F)));
                }
            }

            public DateTime Time
            {
                get
                {
                    return SecondsFrom1980ToDt(_Time);
                }

                set
                {
                    // SecondsFrom1980 returns an int, so a negative result makes Convert.ToUInt32
                    // throw rather than wrap.
                    _Time = Convert.ToUInt32(SecondsFrom1980(value));
                }
            }

            public float BidRate
            {
                get
                {
                    return (float)(_BidRate / (double)100);
                }

                set
                {
                    _BidRate = Convert.ToInt32(Math.Round((double)(value * 100F)));
                }
            }

            public float OffRate
            {
                get
                {
                    return (float)(_OffRate / (double)100);
                }

                set
                {
                    _OffRate = Convert.ToInt32(Math.Round((double)(value * 100F)));
                }
            }
        }


        /// <summary>
        /// Nineteen 4-byte fields make a 76-byte record. The prices are unsigned here, so any
        /// setter given a negative rate throws OverflowException.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 2)]
        public struct CashNSE_BCast
        {
            public uint Token;
            private uint _LastRate;
            public uint LastQty;
            public uint TotalQty;
            private uint _High;
            private uint _Low;
            private uint _OpenRate;
            private uint _PClose;
            private uint _AvgRate;
            public uint BidQty;
            private uint _BidRate;
            public uint OffQty;
            private uint _OffRate;
            public uint TBidQ;
            public uint TOffQ;
            public uint _Time;
            /// <summary>
            /// The open-interest fields are signed and have no scaling property, so they are read
            /// as raw counts.
            /// </summary>
            public int OpenInterest;
            public int DayHiOI;
            public int DayLoOI;
            public float LastRate
            {
                get
                {
                    return (float)(_LastRate / (double)100);
                }

                set
                {
                    // For example, 99.995 may round to 9999 or 10000 depending on float
                    // representation, and -1 throws instead of storing a wrapped value.
                    _LastRate = Convert.ToUInt32(Math.Round((double)(value * 100F)));
                }
            }

            public float High
            {
                get
                {
                    return (float)(_High / (double)100);
                }

                set
                {
                    _High = Convert.ToUInt32(Math.Round((double)(value * 100F)));
                }
            }

            public float Low
            {
                get
                {
                    return (float)(_Low / (double)100);
                }

                set
                {
                    _Low = Convert.ToUInt32(Math.Round((double)(value * 100F)));
                }
            }

            public float OpenRate
            {
                get
                {
                    return (float)(_OpenRate / (double)100);
                }

                set
                {
                    _OpenRate = Convert.ToUInt32(Math.Round((double)(value * 100F)));
                }
            }

            public float PClose
            {
                get
                {
                    return (float)(_PClose / (double)100);
                }

                set
                {
                    _PClose = Convert.ToUInt32(Math.Round((double)(value * 100F)));
                }
            }

            public float AvgRate
            {
                get
                {
                    return (float)(_AvgRate / (double)100);
                }

                set
                {
                    _AvgRate = Convert.ToUInt32(Math.Round((double)(value * 100F)));
                }
            }

            public float BidRate
            {
                get
                {
                    return (float)(_BidRate / (double)100);
                }

                set
                {
                    _BidRate = Convert.ToUInt32(Math.Round((double)(value * 100F)));
                }
            }

            public float OffRate
            {
                get
                {
                    return (float)(_OffRate / (double)100);
                }

                set
                {
                    _OffRate = Convert.ToUInt32(Math.Round((double)(value * 100F)));
                }
            }

            public DateTime Time
            {
                get
                {
                    // _Time is public as well, so raw writes bypass this conversion.
                    return SecondsFrom1980ToDt(_Time);
                }

                set
                {
                    _Time = Convert.ToUInt32(SecondsFrom1980(value));
                }
            }
        }
    }

}
