// Stand-in for the Jet 4.0 OLE DB provider (System.Data.OleDb.OleDbParameterCollection):
// the parameters of a command, in the order they were added.
namespace System.Data.OleDb
{
    using System.Collections;
    using System.Collections.Generic;
    using System.Data.Common;

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        private readonly List<OleDbParameter> items = new List<OleDbParameter>();

        public new OleDbParameter this[int index]
        {
            get { return this.items[index]; }
            set { this.items[index] = value; }
        }

        public OleDbParameter Add(OleDbParameter value)
        {
            // Null, and a parameter already held by another collection, are both accepted here,
            // whereas OleDbParameterCollection throws for each.
            this.items.Add(value);
            return value;
        }

        public OleDbParameter AddWithValue(string parameterName, object value)
        {
            return this.Add(new OleDbParameter(parameterName, value));
        }

        public override int Add(object value)
        {
            this.Add((OleDbParameter)value);
            return this.items.Count - 1;
        }

        public override void AddRange(Array values)
        {
            foreach (object value in values) this.Add(value);
        }

        public override int Count { get { return this.items.Count; } }

        public override bool IsFixedSize { get { return false; } }

        public override bool IsReadOnly { get { return false; } }

        public override bool IsSynchronized { get { return false; } }

        public override object SyncRoot { get { return this.items; } }

        public override void Clear()
        {
            this.items.Clear();
        }

        public override bool Contains(object value)
        {
            return this.IndexOf(value) >= 0;
        }

        public override bool Contains(string value)
        {
            return this.IndexOf(value) >= 0;
        }

        public override void CopyTo(Array array, int index)
        {
            ((ICollection)this.items).CopyTo(array, index);
        }

        public override IEnumerator GetEnumerator()
        {
            return this.items.GetEnumerator();
        }

        public override int IndexOf(object value)
        {
            return this.items.IndexOf(value as OleDbParameter);
        }

        public override int IndexOf(string parameterName)
        {
            return this.items.FindIndex(p => p.ParameterName == parameterName);
        }

        public override void Insert(int index, object value)
        {
            this.items.Insert(index, (OleDbParameter)value);
        }

        public override void Remove(object value)
        {
            // A parameter that is not in the list is silently ignored here, whereas
            // OleDbParameterCollection throws ArgumentException.
            this.items.Remove((OleDbParameter)value);
        }

        public override void RemoveAt(int index)
        {
            this.items.RemoveAt(index);
        }

        public override void RemoveAt(string parameterName)
        {
            this.items.RemoveAt(this.IndexOf(parameterName));
        }

        protected override DbParameter GetParameter(int index)
        {
            return this.items[index];
        }

        protected override DbParameter GetParameter(string parameterName)
        {
            return this.items[this.IndexOf(parameterName)];
        }

        protected override void SetParameter(int index, DbParameter value)
        {
            this.items[index] = (OleDbParameter)value;
        }

        protected override void SetParameter(string parameterName, DbParameter value)
        {
            this.items[this.IndexOf(parameterName)] = (OleDbParameter)value;
        }
    }
}
