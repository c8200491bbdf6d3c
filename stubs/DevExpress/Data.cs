// Stand-in for the DevExpress 7.3 web controls (DevExpress.Web.Data): the arguments of the grid's
// row events, written from the callers in the web parts.
using System.Collections.Specialized;
using System.ComponentModel;

namespace DevExpress.Web.Data
{
    /// <summary>
    /// Row-event arguments for the grid. The inserted, updated and deleted ones carry no
    /// affected-record count or exception, unlike the DevExpress ones, whose handlers can read
    /// both.
    /// </summary>
    public class ASPxDataInitNewRowEventArgs : System.EventArgs
    {
        readonly OrderedDictionary newValues = new OrderedDictionary();
        public OrderedDictionary NewValues { get { return newValues; } }
    }

    public class ASPxDataInsertingEventArgs : CancelEventArgs
    {
        internal ASPxDataInsertingEventArgs(OrderedDictionary newValues) { NewValues = newValues; }
        public OrderedDictionary NewValues { get; private set; }
    }

    public class ASPxDataUpdatingEventArgs : CancelEventArgs
    {
        internal ASPxDataUpdatingEventArgs(OrderedDictionary keys, OrderedDictionary newValues, OrderedDictionary oldValues)
        {
            Keys = keys; NewValues = newValues; OldValues = oldValues;
        }
        public OrderedDictionary Keys { get; private set; }
        public OrderedDictionary NewValues { get; private set; }
        public OrderedDictionary OldValues { get; private set; }
    }

    public class ASPxDataDeletingEventArgs : CancelEventArgs
    {
        internal ASPxDataDeletingEventArgs(OrderedDictionary keys, OrderedDictionary values) { Keys = keys; Values = values; }
        public OrderedDictionary Keys { get; private set; }
        public OrderedDictionary Values { get; private set; }
    }

    public class ASPxDataInsertedEventArgs : System.EventArgs { }

    public class ASPxDataUpdatedEventArgs : System.EventArgs { }

    public class ASPxDataDeletedEventArgs : System.EventArgs
    {
        internal ASPxDataDeletedEventArgs(OrderedDictionary values) { Values = values; }
        public OrderedDictionary Values { get; private set; }
    }
}
