/*
 * Stores price ticks for one symbol in an append-only binary data file, with a companion index
 * file that maps each minute to the byte offset of its first tick, and builds OHLC bars from them.
 * Open must come first: it opens or creates both files, puts the data stream at its end and loads
 * the index pairs into a sorted in-memory list. AddTickData appends a fixed 20-byte record, and
 * for the first tick of a new minute it also adds an index pair to the file and the list.
 * CompressTicks uses the list to seek to the start minute, reads ticks in order and groups them
 * into bars, then seeks back to the end so that appends continue. One lock object serializes these
 * operations, because reading and writing share the single data stream position.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Common.Types;

namespace JalvaDor
{
    /// <summary>
    /// This file contains data for one symbol.
    /// It is a binary file.
    /// Data structure:
    /// Binary contains a list of packed data records.
    /// Record:
    ///  - DateTime (Kind is ignored)
    ///  - double - Price
    ///  - int = Volume
    /// 
    /// Index structure:
    /// Index contains a list of pairs, one per minute that holds data.
    /// Pair:
    ///  - DateTime of the minute
    ///  - position of the first record of that minute in the data file
    /// </summary>
    public class TickDataFile : IDisposable
    {
        /// <summary>
        /// Each index pair is 16 bytes: the minute key as a 64-bit DateTime binary value, then the
        /// 64-bit byte offset into the data file.
        /// </summary>
        private static readonly int IndexRecordSize = sizeof(Int64) + sizeof(Int64);

        /// <summary>
        /// Each tick record is 20 bytes: 8 for the timestamp binary value, 8 for the price and 4
        /// for the volume. Open divides the data file length by this to get the record count, e.g.
        /// 200 bytes give 10 records.
        /// </summary>
        public static readonly int ValueRecordSize = sizeof(Int64) + sizeof(double) + sizeof(int);

        private FileStream m_DataFile = null;
        private FileStream m_IndexFile = null;
        private BinaryWriter m_bwData = null;
        private BinaryWriter m_bwIndexes = null;

        private bool m_bOpened = false;
        private bool m_bDisposed = false;

        private int m_iRecordCount = 0;

        /// <summary>
        /// Maps each minute key to the data file offset of that minute's first tick. Keys come from
        /// DateTimes with Kind Unspecified, whose binary form equals the tick count, so key order
        /// is time order.
        /// </summary>
        private readonly SortedList<Int64, Int64> m_Indexes = new SortedList<Int64, Int64>(128);
       
        /// <summary>
        /// Serializes Open, AddTickData, CompressTicks, Close and ReadIndexes, since reading and
        /// appending move the same m_DataFile position.
        /// </summary>
        private readonly Object m_lock = new Object();

        /// <summary>
        /// Exception that exposes the requested timestamp through its TimeStamp property as well as
        /// in the message.
        /// </summary>
        public class TimeStampIndexDoesNotExists : Exception
        {
            private readonly DateTime m_TimeStamp;
            public TimeStampIndexDoesNotExists(DateTime TimeStamp)
                : base(String.Format("Timestamp index {0} does not exists.", TimeStamp))
            {
                m_TimeStamp = TimeStamp;
            }
            public DateTime TimeStamp
            {
                get
                {
                    return m_TimeStamp;
                }
            }
        }
        /// <summary>
        /// Closes files.
        /// </summary>
        ~TickDataFile()
        {
            // Only marks the object disposed; the files are closed only through Dispose() or
            // Close().
            Dispose(false);
        }

        /// <summary>
        /// Opens data file and index file.
        /// </summary>
        /// <param name="DataPath">Path</param>
        /// <param name="Symbol">File name without extensions</param>
        /// <param name="bCreateNew">If true create new, if false open existing</param>
        public Boolean Open(String DataPath, String Symbol, Boolean bCreateNew)
        {
            try
            {
                lock (m_lock)
                {
                    // A second Open on an already open object returns true without touching any
                    // files, even if the arguments differ.
                    if (m_bOpened) return true;

                    StringBuilder sbSymbol = new StringBuilder(128);
                    // The data file is DataPath\Symbol.bin; appending .idx next makes the index
                    // file DataPath\Symbol.bin.idx.
                    sbSymbol.Append(DataPath).Append(@"\").Append(Symbol).Append(".bin");

                    // Create truncates an existing file, while OpenOrCreate keeps the ticks
                    // already stored.
                    m_DataFile = new FileStream(sbSymbol.ToString(),
                                        bCreateNew ? FileMode.Create : FileMode.OpenOrCreate,
                                        FileAccess.ReadWrite);
                    // Positioned at the end so that every write through m_bwData appends.
                    m_DataFile.Seek(0, SeekOrigin.End);
                    m_bwData = new BinaryWriter(m_DataFile);

                    sbSymbol.Append(".idx");
                    m_IndexFile = new FileStream(sbSymbol.ToString(),
                                        bCreateNew ? FileMode.Create : FileMode.OpenOrCreate,
                                        FileAccess.ReadWrite);
                    // Loads the index pairs and leaves the index stream after the last whole pair,
                    // so the writer created next appends there.
                    ReadIndexes();

                    m_bwIndexes = new BinaryWriter(m_IndexFile);
                    m_bOpened = true;

                    // Integer division, so a trailing partial record is not counted.
                    m_iRecordCount = (Int32)(m_DataFile.Length / ValueRecordSize);
                }
                return true;
            }
            catch
            {
                // Any I/O failure, such as a missing directory or a locked file, is reported as
                // false instead of an exception.
                return false;
            }
        }

        /// <summary>
        /// Writes price data to the file.
        /// Timestamp is in binary format (64 bit value).
        /// </summary>
        /// <param name="TimeStamp">Date and Time</param>
        /// <param name="Price">Price</param>
        /// <returns>-1 if error</returns>
        public int AddTickData(DateTime TimeStamp, Double Price)
        {
            try
            {
                lock (m_lock)
                {
                    // check index
                    Int64 BiTimeStampKey = new DateTime(TimeStamp.Year,
                                                TimeStamp.Month,
                                                TimeStamp.Day,
                                                TimeStamp.Hour,
                                                TimeStamp.Minute,
                                                0).ToBinary();

                    // Only the first tick of each minute creates an index entry; e.g. ticks at
                    // 10:37:05 and 10:37:50 share the key for 10:37:00.
                    Boolean bAdded = !m_Indexes.ContainsKey(BiTimeStampKey);
                    if (bAdded)
                    {
                        // The current data length is the offset where this tick's record is about
                        // to be written, because the data stream stands at its end.
                        m_Indexes[BiTimeStampKey] = m_DataFile.Length;
                        Byte[] indexRecord = new Byte[16];
                        BitConverter.GetBytes(BiTimeStampKey).CopyTo(indexRecord, 0);
                        BitConverter.GetBytes(m_DataFile.Length).CopyTo(indexRecord, sizeof(Int64));
                        m_bwIndexes.Write(indexRecord);
                    }

                    // This layout must match ValueRecordSize and the reads in CompressTicks:
                    // timestamp at byte 0, price at 8, volume at 16.
                    Byte[] recordData = new Byte[20];
                    // The full timestamp keeps its own Kind and sub-minute part, unlike the index
                    // key.
                    BitConverter.GetBytes(TimeStamp.ToBinary()).CopyTo(recordData, 0);
                    BitConverter.GetBytes(Price).CopyTo(recordData, sizeof(Int64));
                    BitConverter.GetBytes(0).CopyTo(recordData, sizeof(Int64) + sizeof(Double));  // volume zero for futures, forex
                    m_bwData.Write(recordData);
                    
                    m_iRecordCount++;
                    // The returned count includes the records that were already in the file when
                    // it was opened.
                    return m_iRecordCount;
                }
            }
            catch (Exception)
            {
                return -1;
            }
        }

        /// <summary>
        /// Holds the fields of one tick record.
        /// </summary>
        public class TickData
        {
            public DateTime TimeStamp = new DateTime();
            public Double Price = 0.0;
            public Int32 Volume = 0;
        }

        public class BarData
        {
            public BarData() 
            {
                // A default bar is stamped with the current local time and has zero prices.
                TimeStamp = DateTime.Now; 
                Open = 0.0;
                High = 0.0;
                Low = 0.0;
                Close = 0.0;
                Volume = 0;
            }

            public BarData(DateTime t, Double o, Double h, Double l, Double c, int v)
            {
                TimeStamp = t;
                Open = o;
                High = h;
                Low = l;
                Close = c;
                Volume = v;
            }
            public DateTime TimeStamp;
            public Double Open;
            public Double High;
            public Double Low;
            public Double Close;
            public int Volume;
        }

        /// <summary>
        /// Builds OHLC bars from the ticks between the minutes of StartTimeStamp and EndTimeStamp.
        /// Returns an empty list when the range is reversed, when the start lies after the last
        /// indexed minute, or when the first tick found is past the end.
        /// </summary>
        public List<BarData> CompressTicks(DateTime StartTimeStamp, DateTime EndTimeStamp, Periodicity periodicity, int BarSize)
        {
            List<BarData> retList = new List<BarData>(128);

            // Converts BarSize to minutes, e.g. Hour with BarSize 4 gives 240 and Week with 1
            // gives 10080. Month and None leave BarSize unchanged, so it is then counted as
            // minutes.
            switch (periodicity)
            {
                case Periodicity.Day: BarSize *= 1440; break;
                case Periodicity.Hour: BarSize *= 60; break;
                case Periodicity.Minute: break;
                case Periodicity.Month: break;
                case Periodicity.None: break;
                case Periodicity.Week: BarSize *= 1440*7; break;
            }

            DateTime DataStart = new DateTime(StartTimeStamp.Year,
                                                    StartTimeStamp.Month,
                                                    StartTimeStamp.Day,
                                                    StartTimeStamp.Hour,
                                                    StartTimeStamp.Minute,
                                                    0);

            // Truncating to the minute and adding one minute makes the range include every tick of
            // the end minute, e.g. 10:37:45 gives 10:38:00.
            DateTime DataEnd = new DateTime(EndTimeStamp.Year,
                                                    EndTimeStamp.Month,
                                                    EndTimeStamp.Day,
                                                    EndTimeStamp.Hour,
                                                    EndTimeStamp.Minute,
                                                    0).AddMinutes(1); // to find start of next timestamp

            // The lock covers the reads and the final seek back to the end, which AddTickData
            // relies on to append.
            lock (m_lock)
            {
                try
                {
                    if (DataEnd.CompareTo(DataStart) < 0)
                    {
                        return retList;
                    }

                    Int64 indexValue = 0;
                    Int64 pointerValue = 0;

                    // check if start time exists
                    Int32 indexPosition = GetSortedListIndex<Int64, Int64>(m_Indexes, DataStart.ToBinary(), out indexValue, out pointerValue);

                    // The search returns the exact start minute or the next later indexed minute;
                    // -1 means every indexed minute is before DataStart or the index is empty.
                    if (indexPosition == -1) 
                    {
                        return retList;
                    }

                    // This reader is left undisposed, because disposing it would also close
                    // m_DataFile.
                    BinaryReader brTick = new BinaryReader(m_DataFile);
                    m_DataFile.Seek(pointerValue, SeekOrigin.Begin);

                    var TickTimeStamp = DateTime.FromBinary(brTick.ReadInt64());

                    if (TickTimeStamp > DataEnd)
                    {
                        return retList;
                    }

                    // Start time of the bar being built; lastPrice holds that bar's opening price,
                    // not the price of the previous tick.
                    var upCandleTimeStamp = TickTimeStamp;

                    var Price = brTick.ReadDouble();

                    Double lastPrice = Price;

                    Double highPrice = Price;
                    Double lowPrice = Price;

                    Int32 volume = brTick.ReadInt32();

                    Int32 upVolume = 0;

                    while (true)
                    {
                        // update values
                        if (Price > highPrice) 
                        {
                            highPrice = Price;
                        }
                        
                        if (Price < lowPrice) 
                        {
                            lowPrice = Price;
                        }

                        upVolume += volume;

                        // A bar closes on the first tick at least BarSize minutes after the bar's
                        // start, and that tick becomes its close. E.g. with BarSize 5 and ticks at
                        // 10:00, 10:02, 10:05 and 10:06, the 10:05 tick closes the 10:00 bar and
                        // 10:06 opens the next one.
                        bool IsNewBar = (TickTimeStamp - upCandleTimeStamp).TotalMinutes >= BarSize;

                        if (IsNewBar)
                        {
                            var lastPriceValue = Price;
                            retList.Add(new BarData(upCandleTimeStamp, lastPrice, highPrice, lowPrice, lastPriceValue, upVolume));
                        }

                        // Reading beyond the end of the data file throws EndOfStreamException. The
                        // empty catch then ends the scan and returns the bars collected so far,
                        // without the unfinished bar.
                        TickTimeStamp = DateTime.FromBinary(brTick.ReadInt64());

                        // check end
                        if (TickTimeStamp > DataEnd)
                        {
                            // When the tick just read closed a bar, nothing is pending; otherwise
                            // the partial bar is emitted.
                            if (IsNewBar)
                            {
                                break;
                            }

                            var lastPriceValue = Price;
                            retList.Add(new BarData(upCandleTimeStamp, lastPrice, highPrice, lowPrice, lastPriceValue, upVolume));
                            break;
                        }

                        Price = brTick.ReadDouble();
                        volume = brTick.ReadInt32();

                        // The tick just read becomes the open, high and low of the new bar, and
                        // the volume restarts at zero.
                        if (IsNewBar)
                        {
                            upCandleTimeStamp = TickTimeStamp;
                            lastPrice = Price;
                            highPrice = lastPrice;
                            lowPrice = lastPrice;
                            upVolume = 0;
                        }
                    }
                }
                catch (Exception)
                {
                }
                finally
                {
                    // seek to the end - restore offset
                    m_DataFile.Seek(0, SeekOrigin.End);
                }
            }
            return retList;
        }

        /// <summary>
        /// Closes the file.
        /// </summary>
        public void Close()
        {
            lock (m_lock)
            {
                if (m_bOpened)
                {
                    // Clearing the flag first makes a repeated Close do nothing.
                    m_bOpened = false;

                    m_DataFile.Flush();
                    m_DataFile.Close();

                    m_IndexFile.Flush();
                    m_IndexFile.Close();

                    m_Indexes.Clear();

                    // RecordCount reads -1 after closing until Open is called again, which
                    // recounts from the file.
                    m_iRecordCount = -1;
                }
            }
        }

        /// <summary>
        /// Count of data records.
        /// </summary>
        public int RecordCount
        {
            get
            {
                return m_iRecordCount;
            }
        }

        /// <summary>
        /// Returns the Index-th indexed minute in ascending time order, or DateTime.MinValue when
        /// Index is outside 0..IndexCount-1.
        /// </summary>
        public DateTime this[int Index]
        {
            get
            {
                if (Index >= m_Indexes.Count)
                {
                    return DateTime.MinValue;
                }
                if (Index < 0)
                {
                    return DateTime.MinValue;
                }

                return DateTime.FromBinary(m_Indexes.Keys[Index]);
            }
        }

        /// <summary>
        /// Count of index records.
        /// </summary>
        public int IndexCount
        {
            get
            {
                return m_Indexes.Count;
            }
        }

        private void ReadIndexes()
        {
            // Monitor locks are reentrant, so calling this from Open while m_lock is held does not
            // block.
            lock (m_lock)
            {
                BinaryReader brIndex = new BinaryReader(m_IndexFile);
                m_Indexes.Clear();
                
                m_IndexFile.Seek(0, SeekOrigin.Begin);

                // Integer division ignores a trailing partial pair.
                int nIndexCount = (int)(m_IndexFile.Length / IndexRecordSize);

                for (int i = 0; i < nIndexCount; i++)
                {
                    // read in data
                    Int64 TimeStampKey = brIndex.ReadInt64();
                    Int64 Position = brIndex.ReadInt64();
                    // Assigning by key lets a repeated minute key overwrite the earlier offset
                    // instead of throwing.
                    m_Indexes[TimeStampKey] = Position;
                }
            }
        }

        #region IDisposable Members

        public void Dispose()
        {
            Dispose(true);
            
            GC.SuppressFinalize(this);
        }

        #endregion

        /// <summary>
        /// Releases allocated resources.
        /// </summary>
        /// <param name="disposing"></param>
        private void Dispose(Boolean disposing)
        {
            // Close runs only for an explicit Dispose; from the finalizer the streams are not
            // touched.
            if (!m_bDisposed)
            {
                if (disposing)
                {
                    // Close this object
                    Close();
                }
                
            }

            // This flag is set on every path, so any later Dispose call does nothing.
            m_bDisposed = true;
        }

        /// <summary>
        /// Finds the position of NeededIndexValue, or of the first key greater than it, and returns
        /// that key and its value through the out parameters. E.g. with keys 10:00 and 10:05, a
        /// request for 10:03 returns 1 with key 10:05, and 10:07 returns -1 with default outputs.
        /// </summary>
        static public Int32 GetSortedListIndex<Key, Value>(SortedList<Key, Value> list, Key NeededIndexValue, out Key IndexValue, out Value ValueValue)
                                                                where Key : IComparable 
        {
            // Initialize the output parameters
            IndexValue = default(Key);
            ValueValue = default(Value);

            // 1. Try to find exact element:
            var exactIndex = list.IndexOfKey(NeededIndexValue);
            // IndexOfKey is a binary search; the fallback below scans linearly, starting from the
            // smallest key.
            if (exactIndex != -1)
            {
                IndexValue = NeededIndexValue;
                ValueValue = list[IndexValue];
                return exactIndex;
            }

            // 2. If the exact element is not found, get the first element
            // that is greater than NeededIndexValue.
            for (int i = 0; i < list.Count; i++)
            {
                // Keys are in ascending order, so the first key not below the needed value is the
                // nearest later one.
                if (NeededIndexValue.CompareTo(list.Keys[i]) <= 0)
                {
                    IndexValue = list.Keys[i];
                    ValueValue = list.Values[i];
                    return i;
                }
            }

            // 3. Not found:
            // The element is greater than the last element
            // (out of range)
            return -1;
        }

    }

}
