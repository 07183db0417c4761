/*
 * Checks that TickDataFile stores ticks and compresses them into bars. Each test gets its own temp
 * folder, created in the constructor and deleted in Dispose. A file is written after Open with
 * true and reopened with false to read back what was stored. CompressTicks is then asked for
 * ranges whose bar boundaries and prices are checked against the fixed tick set written by
 * WriteTicks.
 */
using System;
using System.IO;
using JalvaDor;
using Common.Types;
using Xunit;

namespace Common.Tests
{
    public class TickDataFileTests : IDisposable
    {
        readonly string m_Dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        /// <summary>
        /// T0 is ten seconds past a whole minute. Stored index times fall on the whole minute,
        /// while bar stamps keep the tick's seconds.
        /// </summary>
        static readonly DateTime T0 = new DateTime(2024, 3, 1, 10, 0, 10);

        public TickDataFileTests() { Directory.CreateDirectory(m_Dir); }
        public void Dispose() { Directory.Delete(m_Dir, true); }

        /// <summary>Ticks at 10:00:10 +0, 1, 2, 5, 6 and 11 minutes.</summary>
        static void WriteTicks(TickDataFile file)
        {
            double[] prices = { 1.10, 1.12, 1.09, 1.11, 1.13, 1.10 };
            int[] minutes = { 0, 1, 2, 5, 6, 11 };
            // AddTickData returns the running record count: 1 after the first tick, 6 after the
            // last.
            for (int i = 0; i < prices.Length; i++)
                Assert.Equal(i + 1, file.AddTickData(T0.AddMinutes(minutes[i]), prices[i]));
        }

        [Fact]
        public void Ticks_written_are_read_back_after_reopening_and_compressed_into_bars()
        {
            using (var file = new TickDataFile())
            {
                Assert.True(file.Open(m_Dir, "EURUSD", true));
                WriteTicks(file);
            }
            using (var file = new TickDataFile())
            {
                Assert.True(file.Open(m_Dir, "EURUSD", false));
                // Six ticks in six distinct minutes give six records and six index entries.
                Assert.Equal(6, file.RecordCount);
                Assert.Equal(6, file.IndexCount);
                // Index entries hold the tick's minute with the seconds dropped, so 10:00:10
                // becomes 10:00 and +11 minutes becomes 10:11.
                Assert.Equal(new DateTime(2024, 3, 1, 10, 0, 0), file[0]);
                Assert.Equal(new DateTime(2024, 3, 1, 10, 11, 0), file[5]);

                var bars = file.CompressTicks(new DateTime(2024, 3, 1, 10, 0, 0), new DateTime(2024, 3, 1, 10, 6, 0), Periodicity.Minute, 5);

                // With 10:00 to 10:06 in five-minute bars, the first bar takes +0, +1, +2 and +5:
                // high 1.12, low 1.09, close 1.11. The second bar holds only the +6 tick.
                Assert.Equal(2, bars.Count);
                // The bar closes on the first tick five minutes after its start, and that tick is its close.
                Assert.Equal(T0, bars[0].TimeStamp);
                Assert.Equal(new[] { 1.10, 1.12, 1.09, 1.11 }, new[] { bars[0].Open, bars[0].High, bars[0].Low, bars[0].Close });
                // The last bar ends at the first tick past the requested end.
                Assert.Equal(T0.AddMinutes(6), bars[1].TimeStamp);
                // A bar with a single tick has the same open and close, 1.13.
                Assert.Equal(1.13, bars[1].Open);
                Assert.Equal(1.13, bars[1].Close);
            }
        }

        [Fact]
        public void Ticks_added_after_reopening_follow_the_stored_ones()
        {
            using (var file = new TickDataFile())
            {
                file.Open(m_Dir, "EURUSD", true);
                file.AddTickData(T0, 1.10);
                file.AddTickData(T0.AddMinutes(1), 1.20);
            }
            using (var file = new TickDataFile())
            {
                file.Open(m_Dir, "EURUSD", false);
                // After reopening, counting continues from the two stored ticks, so this third add
                // returns 3.
                Assert.Equal(3, file.AddTickData(T0.AddMinutes(3), 1.05));
                file.AddTickData(T0.AddMinutes(4), 1.15);
            }
            using (var file = new TickDataFile())
            {
                file.Open(m_Dir, "EURUSD", false);
                // Two sessions of two ticks each, all in distinct minutes, give four index
                // entries.
                Assert.Equal(4, file.IndexCount);
                // One three-minute bar from T0 opens at 1.10 with a high of 1.20. It closes on the
                // +3 tick from the second session, whose 1.05 is also its low.
                var bars = file.CompressTicks(T0, T0.AddMinutes(3), Periodicity.Minute, 3);
                Assert.Equal(new[] { 1.10, 1.20, 1.05, 1.05 }, new[] { bars[0].Open, bars[0].High, bars[0].Low, bars[0].Close });
            }
        }

        [Theory]
        [InlineData(Periodicity.Minute, 60)]
        [InlineData(Periodicity.Hour, 1)]
        [InlineData(Periodicity.None, 60)]
        public void Bar_size_is_counted_in_minutes_of_the_periodicity(Periodicity periodicity, int barSize)
        {
            using (var file = new TickDataFile())
            {
                file.Open(m_Dir, "EURUSD", true);
                // Ticks every 30 minutes from +0 to +150, each priced at 100 plus its offset.
                for (int i = 0; i <= 150; i += 30)
                    file.AddTickData(T0.AddMinutes(i), 100 + i);

                // All three cases expect the same bars: 60 with Minute, 1 with Hour, and 60 with
                // None. The first bar closes on the +60 tick at 160, and the second is stamped
                // +90.
                var bars = file.CompressTicks(T0, T0.AddMinutes(120), periodicity, barSize);

                Assert.Equal(new[] { T0, T0.AddMinutes(90) }, new[] { bars[0].TimeStamp, bars[1].TimeStamp });
                Assert.Equal(160, bars[0].Close);
            }
        }

        [Fact]
        public void Range_without_stored_minutes_gives_no_bars_and_a_start_between_minutes_takes_the_next()
        {
            using (var file = new TickDataFile())
            {
                // Before Open, AddTickData writes nothing and returns -1.
                Assert.Equal(-1, file.AddTickData(T0, 1.0));
                file.Open(m_Dir, "EURUSD", true);
                WriteTicks(file);

                // The range lies after the last stored minute (+11), so no bars come back.
                Assert.Empty(file.CompressTicks(T0.AddMinutes(20), T0.AddMinutes(30), Periodicity.Minute, 1));
                // A start later than the end gives no bars.
                Assert.Empty(file.CompressTicks(T0.AddMinutes(6), T0, Periodicity.Minute, 1));
                // Between +3 and +4 there is no stored minute, so the result is empty.
                Assert.Empty(file.CompressTicks(T0.AddMinutes(3), T0.AddMinutes(4), Periodicity.Minute, 1));
                // A start at +3 falls between the +2 and +5 minutes, so the first bar begins at
                // the +5 tick.
                var bars = file.CompressTicks(T0.AddMinutes(3), T0.AddMinutes(6), Periodicity.Minute, 1);
                Assert.Equal(T0.AddMinutes(5), bars[0].TimeStamp);
            }
        }
    }
}
