/*
 * Keeps a sortable, independently ordered copy of a BindingList, and supplies a natural-order
 * string comparer that is used when sorting by a string property. The wrapper fills itself from
 * the parent in RecreateList and then follows the parent's ListChanged events. A sort applied
 * through the IBindingList sorting members reorders only the wrapper's own items and is
 * remembered, so each rebuild is sorted again. The comparer splits strings into text runs and
 * digit runs so that numbers compare by value.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace Weltezo.Personality.Builder.Helpers
{
    /// <summary>
    /// A copy of a parent binding list, optionally pre-ordered by defaultSort, that can be sorted
    /// by property without changing the parent. Parent adds, removes and moves are copied by index
    /// while the copy keeps the parent's order; an ordered copy is rebuilt instead.
    /// </summary>
    public class SortableBindingListWrapper<T> : BindingList<T>
    {
        /// <summary>
        /// The source list, read again on every rebuild.
        /// </summary>
        private BindingList<T> parent;
        /// <summary>
        /// Set once a property sort succeeds and not cleared anywhere in this class, so every later
        /// reset sorts again.
        /// </summary>
        private bool isSortedValue;
        private ListSortDirection sortDirectionValue;
        private PropertyDescriptor sortPropertyValue;
        /// <summary>
        /// Optional base order, applied on every rebuild before any property sort.
        /// </summary>
        private IComparer<T> defaultSort;

        public SortableBindingListWrapper(BindingList<T> parent, IComparer<T> defaultSort = null)
        {
            this.parent = parent;
            this.defaultSort = defaultSort;
            // The copy is filled before subscribing, so the first parent event always finds a
            // complete copy.
            this.RecreateList();
            parent.ListChanged += parent_ListChanged;
        }

        void parent_ListChanged(object sender, ListChangedEventArgs e)
        {
            // An ordered copy's indexes are not the parent's, so a structural change rebuilds it.
            if ((defaultSort != null || isSortedValue) && (e.ListChangedType == ListChangedType.ItemAdded || e.ListChangedType == ListChangedType.ItemDeleted || e.ListChangedType == ListChangedType.ItemMoved))
                e = new ListChangedEventArgs(ListChangedType.Reset, -1);

            switch (e.ListChangedType)
            {
                case ListChangedType.ItemAdded:
                    // Without an order the copy matches the parent index for index, so the
                    // parent's new item goes in at the same index, and InsertItem raises the
                    // wrapper's own ItemAdded.
                    this.InsertItem(e.NewIndex, this.parent[e.NewIndex]);
                    break;
                case ListChangedType.ItemDeleted:
                    // For ItemDeleted, NewIndex is the position the removed item had.
                    this.RemoveAt(e.NewIndex);
                    break;
                case ListChangedType.ItemMoved:
                    // Example: the parent moves index 4 to 1; the copy's item at 4 is removed and
                    // reinserted at 1, which raises ItemDeleted then ItemAdded rather than
                    // ItemMoved.
                    var item = this[e.OldIndex];
                    this.RemoveAt(e.OldIndex);
                    this.InsertItem(e.NewIndex, item);
                    break;
                case ListChangedType.Reset:
                    // RecreateList raises nothing, so exactly one Reset reaches listeners: from
                    // ApplySortCore when sorted, otherwise the one forwarded below.
                    this.RecreateList();
                    // A column sort the user applied is applied again to the rebuilt copy.
                    if (this.isSortedValue)
                        this.ApplySortCore(this.sortPropertyValue, this.sortDirectionValue);
                    else
                        this.OnListChanged(e);
                    break;
                case ListChangedType.ItemChanged:
                    // We will specifically not pass item updates
                    break;
                default:
                    // Property-descriptor changes are forwarded unchanged.
                    this.OnListChanged(e);
                    break;
            }
        }

        void RecreateList()
        {
            // Events are off while rebuilding, so Clear and each Add stay silent and the caller
            // raises the single notification; any property sort is lost here and has to be applied
            // again.
            this.RaiseListChangedEvents = false;
            this.Clear();

            IEnumerable<T> query = parent;

            if (defaultSort != null)
            {
                // OrderBy is stable, so items that defaultSort rates equal keep the parent's
                // order.
                query = query.OrderBy(i => i, defaultSort);
            }

            foreach (var item in query)
            {
                this.Add(item);
            }

            this.RaiseListChangedEvents = true;
        }

        IOrderedEnumerable<T> Sort<TKey>(IEnumerable<T> query, Func<T, TKey> keySelector, ListSortDirection direction, IComparer<TKey> comparer = null)
        {
            switch (direction)
            {
                case ListSortDirection.Ascending:
                    // A null comparer makes OrderBy use Comparer<TKey>.Default.
                    return query.OrderBy(keySelector, comparer);

                case ListSortDirection.Descending:
                    return query.OrderByDescending(keySelector, comparer);
            }

            // Any direction value other than the two named ones sorts descending.
            return query.OrderByDescending(keySelector, comparer);
        }

        protected override void ApplySortCore(PropertyDescriptor prop, ListSortDirection direction)
        {
            // Sorting is allowed only for property types implementing IComparable, looked up by
            // name; a Nullable value type is checked through its underlying type, so int? passes
            // because int is comparable.
            Type interfaceType = prop.PropertyType.GetInterface("IComparable");

            if (interfaceType == null && prop.PropertyType.IsValueType)
            {
                Type underlyingType = Nullable.GetUnderlyingType(prop.PropertyType);

                if (underlyingType != null)
                {
                    interfaceType = underlyingType.GetInterface("IComparable");
                }

            }

            if (interfaceType != null)
            {
                sortPropertyValue = prop;
                sortDirectionValue = direction;
                // Items is the inner list, and OrderBy buffers every item on its first MoveNext,
                // so overwriting Items inside the loop below does not disturb the sort or raise
                // per-item events.
                IEnumerable<T> query = this.Items;

                if (prop.PropertyType == typeof(string))
                {
                    // String properties use the natural comparer, so "Cell 2" sorts before "Cell
                    // 10".
                    query = Sort(query, i => (string)prop.GetValue(i), direction, StringComparer.Instance);
                }
                else
                {
                    // Other values are boxed and compared by Comparer<object>.Default through
                    // their IComparable.
                    query = Sort(query, i => prop.GetValue(i), direction);
                }

                int newIndex = 0;
                foreach (T item in query)
                {
                    this.Items[newIndex] = item;
                    newIndex++;
                }

                this.isSortedValue = true;
                // A single Reset tells bound views to redraw the whole list.
                this.OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
            }
            else
            {
                throw new NotSupportedException(
                    "Cannot sort by " + prop.Name + ". This" +
                    prop.PropertyType.ToString() + " does not implement IComparable");
            }
        }

        protected override PropertyDescriptor SortPropertyCore
        {
            get { return this.sortPropertyValue; }
        }

        protected override ListSortDirection SortDirectionCore
        {
            get { return sortDirectionValue; }
        }

        protected override bool SupportsSortingCore
        {
            get { return true; }
        }

        protected override bool IsSortedCore
        {
            get { return isSortedValue; }
        }
    }

    /// <summary>
    /// Compares all the string fragments separated by number values, ascending.
    /// Each fragment is processed in order left to right.
    /// If the corresponding left and right fragments are different:
    /// If the fragment needs to be sorted as a number, then numerical comparison is made.
    /// Otherwise the result of a textual comparison is returned.
    /// </summary>
    public class StringComparer : IComparer<string>
    {
        public static StringComparer Instance
        {
            get { return instance; }
        }

        static StringComparer instance = new StringComparer();

        public int Compare(string x, string y)
        {
            // A null string splits into no fragments, so it sorts before any non-null string,
            // including an empty one.
            var left = x == null ? new string[0] : regex.Split(x);
            var right = y == null ? new string[0] : regex.Split(y);

            for (int i = 0; i < left.Length && i < right.Length; i++)
            {
                // Split keeps the digit runs, so even positions hold text and odd positions hold
                // digits: "A10b" gives ["A","10","b"] and "7x" gives ["","7","x"]. Text compares
                // with culture-aware CompareTo and digits compare by value, so "A9" against "A10"
                // compares 9 with 10; int.Parse throws for a digit run too large for int.
                int next = (i % 2 == 0) ?
                              left[i].CompareTo(right[i]) :
                              int.Parse(left[i]).CompareTo(int.Parse(right[i]));

                if (next != 0)
                    return next;
            }

            if (left.Length != right.Length)
            {
                // When all shared fragments match, the string with fewer fragments sorts first,
                // e.g. "A" (one fragment) before "A1" (three).
                return left.Length - right.Length;
            }

            return 0;
        }

        /// <summary>
        /// The capturing group is what makes Split return the digit runs as well as the text
        /// between them.
        /// </summary>
        private System.Text.RegularExpressions.Regex regex =
            new System.Text.RegularExpressions.Regex("([0-9]+)", System.Text.RegularExpressions.RegexOptions.Compiled);
    }
}
