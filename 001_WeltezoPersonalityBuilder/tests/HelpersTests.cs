using System.ComponentModel;
using Weltezo.Personality.Builder.Extensions;
using Weltezo.Personality.Builder.Helpers;
using Xunit;

namespace Weltezo.Personality.Builder.Tests
{
    public class HelpersTests
    {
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

            Assert.Equal(new[] { "Beam", "Ch1", "Ch9", "Ch10" }, System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Select(wrapper, r => r.Name)));
        }

        [Fact]
        public void SetTagReplacesAnEarlierTag()
        {
            var element = new object();
            element.SetTag("first");
            element.SetTag("second");

            Assert.Equal("second", element.GetTag());
            Assert.Null(new object().GetTag());
        }
    }
}
