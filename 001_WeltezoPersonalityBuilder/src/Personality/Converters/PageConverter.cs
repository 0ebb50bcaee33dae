using System.ComponentModel;

namespace Weltezo.Personality.Converters
{
    /// <summary>
    /// Pages of the wheel mapping, numbered from 1.
    /// </summary>
    public class PageConverter : Int32Converter
    {
        /// <summary>
        /// The page an element is shown on: pages below 1 count as page 1.
        /// </summary>
        public int PageNumber(int page)
        {
            return page < 1 ? 1 : page;
        }
    }
}
