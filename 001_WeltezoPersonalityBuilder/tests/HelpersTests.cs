/*
 * Tests for the sortable binding-list wrapper, the drag-data reader and the object tag extension.
 * The wrapper tests wrap a plain BindingList of Row and check the order the wrapper presents,
 * first after a sort and then after a change in the parent list.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using Weltezo.Personality.Builder.Extensions;
using Weltezo.Personality.Builder.Helpers;
using Xunit;

namespace Weltezo.Personality.Builder.Tests
{
    public class HelpersTests
    {
        /// <summary>
        /// Minimal row type; the sort finds its Name property through TypeDescriptor.
        /// </summary>
        public class Row
        {
            public string Name { get; set; }
        }

        [Fact]
        public void SortingByAStringPropertyUsesNaturalOrder()
        {
            var parent = new BindingList<Row>();
            foreach (var name in new[] { "Ch10", "Ch9", "Ch1", "Beam" })
                parent.Add(new Row { Name = name });
            var wrapper = new SortableBindingListWrapper<Row>(parent);

            ((IBindingList)wrapper).ApplySort(TypeDescriptor.GetProperties(typeof(Row))["Name"], ListSortDirection.Ascending);

            // Natural order compares digit runs as numbers, so Ch9 comes before Ch10, where
            // ordinal order would put Ch10 first.
            Assert.Equal(new[] { "Beam", "Ch1", "Ch9", "Ch10" }, wrapper.Select(r => r.Name).ToArray());
        }

        [Fact]
        public void ParentRemovalFollowsTheDefaultOrder()
        {
            var parent = new BindingList<Row> { new Row { Name = "b" }, new Row { Name = "a" } };
            // The comparer passed to the constructor sets the default order the wrapper keeps when
            // its parent list changes.
            var wrapper = new SortableBindingListWrapper<Row>(parent, Comparer<Row>.Create((x, y) => string.CompareOrdinal(x.Name, y.Name)));

            // Removing "b" from the parent must also remove it from the wrapper, leaving only "a".
            parent.RemoveAt(0);

            Assert.Equal("a", Assert.Single(wrapper).Name);
        }

        [Fact]
        public void GetFirstReturnsTheListsFirstElement()
        {
            // The payload is stored under the full type name of List<object>, and the true flag
            // asks TryGetDragData for the list's first element instead of the list itself.
            var data = new DataObject(typeof(List<object>).FullName, new List<object> { "first" });

            Assert.True(DragDropHelper.TryGetDragData<List<object>>(data, out var first, true));
            Assert.Equal<object>("first", first);
        }

        [Fact]
        public void SetTagReplacesAnEarlierTag()
        {
            var element = new object();
            // A second SetTag on the same object replaces the first, and an object that was never
            // tagged gives null.
            element.SetTag("first");
            element.SetTag("second");

            Assert.Equal("second", element.GetTag());
            Assert.Null(new object().GetTag());
        }
    }
}
