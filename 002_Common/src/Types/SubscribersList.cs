/*
 * A List of Subscriber, created empty or with a preset capacity, as BarDataSubscribers and
 * ClientRequestsHandler use it.
 */
using System.Collections.Generic;
using Common.Types;

namespace Common.Types
{
    public class SubscribersList : List<Subscriber>
    {
        public SubscribersList()
        {
        }

        public SubscribersList(int capacity) : base(capacity)
        {
            
        }
    }
}
