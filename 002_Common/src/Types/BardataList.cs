/*
 * A List of TickData that can be created with a preset capacity.
 */
using System.Collections.Generic;

namespace Common.Types
{
    public class BarDataList : List<TickData>
    {
        public BarDataList(int capacity)
            : base(capacity)
        {
        }
    }
}
