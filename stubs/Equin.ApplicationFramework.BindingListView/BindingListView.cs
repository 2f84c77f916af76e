// Stand-in for the Equin.ApplicationFramework BindingListView library (not served on NuGet):
// a filtered, bindable view over a list, with only the members quasaNia's BLWGroupedGridview
// calls (constructor from IList<T>, ApplyFilter, ObjectView<T>.Object).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace Equin.ApplicationFramework
{
    /// <summary>Wraps one item of a BindingListView.</summary>
    public class ObjectView<T>
    {
        public ObjectView(T obj) { Object = obj; }
        public T Object { get; }
        public override string ToString() => Object?.ToString();
    }

    /// <summary>
    /// A view of the source list holding the items that pass the filter, each wrapped in an
    /// ObjectView. Bound grids see the properties of T (ITypedList).
    /// </summary>
    public class BindingListView<T> : IBindingList, ITypedList, IList<ObjectView<T>>
    {
        private readonly IList<T> source;
        private readonly List<ObjectView<T>> view = new List<ObjectView<T>>();
        private Predicate<T> filter = x => true;

        public BindingListView(IList<T> list)
        {
            source = list ?? throw new ArgumentNullException(nameof(list));
            Refresh();
        }

        public event ListChangedEventHandler ListChanged;

        /// <summary>Keeps only the items for which filter returns true.</summary>
        public void ApplyFilter(Predicate<T> filter)
        {
            this.filter = filter ?? (x => true);
            Refresh();
        }

        public void RemoveFilter() => ApplyFilter(null);

        /// <summary>Rebuilds the view from the source list.</summary>
        public void Refresh()
        {
            view.Clear();
            view.AddRange(source.Where(x => filter(x)).Select(x => new ObjectView<T>(x)));
            ListChanged?.Invoke(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        // ITypedList: the columns are the properties of T, read through the ObjectView.
        public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors) =>
            new PropertyDescriptorCollection(TypeDescriptor.GetProperties(typeof(T)).Cast<PropertyDescriptor>()
                .Select(p => (PropertyDescriptor)new WrappedProperty(p)).ToArray());
        public string GetListName(PropertyDescriptor[] listAccessors) => typeof(T).Name;

        private class WrappedProperty : PropertyDescriptor
        {
            private readonly PropertyDescriptor inner;
            public WrappedProperty(PropertyDescriptor inner) : base(inner) { this.inner = inner; }
            private static object Unwrap(object c) => c is ObjectView<T> ov ? ov.Object : c;
            public override Type ComponentType => typeof(ObjectView<T>);
            public override bool IsReadOnly => inner.IsReadOnly;
            public override Type PropertyType => inner.PropertyType;
            public override bool CanResetValue(object component) => inner.CanResetValue(Unwrap(component));
            public override object GetValue(object component) => inner.GetValue(Unwrap(component));
            public override void ResetValue(object component) => inner.ResetValue(Unwrap(component));
            public override void SetValue(object component, object value) => inner.SetValue(Unwrap(component), value);
            public override bool ShouldSerializeValue(object component) => inner.ShouldSerializeValue(Unwrap(component));
        }

        // Lists
        public ObjectView<T> this[int index] { get => view[index]; set => throw new NotSupportedException(); }
        object IList.this[int index] { get => view[index]; set => throw new NotSupportedException(); }
        public int Count => view.Count;
        public bool IsReadOnly => true;
        public bool IsFixedSize => false;
        public bool IsSynchronized => false;
        public object SyncRoot => this;
        public IEnumerator<ObjectView<T>> GetEnumerator() => view.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => view.GetEnumerator();
        public bool Contains(ObjectView<T> item) => view.Contains(item);
        public bool Contains(object value) => value is ObjectView<T> ov && view.Contains(ov);
        public int IndexOf(ObjectView<T> item) => view.IndexOf(item);
        public int IndexOf(object value) => value is ObjectView<T> ov ? view.IndexOf(ov) : -1;
        public void CopyTo(ObjectView<T>[] array, int arrayIndex) => view.CopyTo(array, arrayIndex);
        public void CopyTo(Array array, int index) => ((ICollection)view).CopyTo(array, index);
        public void Add(ObjectView<T> item) => throw new NotSupportedException();
        public int Add(object value) => throw new NotSupportedException();
        public void Insert(int index, ObjectView<T> item) => throw new NotSupportedException();
        public void Insert(int index, object value) => throw new NotSupportedException();
        public bool Remove(ObjectView<T> item) => throw new NotSupportedException();
        public void Remove(object value) => throw new NotSupportedException();
        public void RemoveAt(int index) => throw new NotSupportedException();
        public void Clear() => throw new NotSupportedException();

        // IBindingList: no editing, sorting or searching through the view.
        public bool AllowNew => false;
        public bool AllowEdit => true;
        public bool AllowRemove => false;
        public bool SupportsChangeNotification => true;
        public bool SupportsSearching => false;
        public bool SupportsSorting => false;
        public bool IsSorted => false;
        public PropertyDescriptor SortProperty => null;
        public ListSortDirection SortDirection => ListSortDirection.Ascending;
        public object AddNew() => throw new NotSupportedException();
        public void AddIndex(PropertyDescriptor property) { }
        public void ApplySort(PropertyDescriptor property, ListSortDirection direction) => throw new NotSupportedException();
        public int Find(PropertyDescriptor property, object key) => throw new NotSupportedException();
        public void RemoveIndex(PropertyDescriptor property) { }
        public void RemoveSort() { }
    }
}
