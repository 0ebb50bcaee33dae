/*
 * Attaches one tag object to any object without changing its type, using a weak table so an entry
 * goes away once its element is collected.
 */
using System.Runtime.CompilerServices;

namespace Weltezo.Personality.Builder.Extensions
{
    public static class TagExtension
    {
        static ConditionalWeakTable<object, object> tagMap = new ConditionalWeakTable<object, object>();

        public static void SetTag(this object element, object tag)
        {
            if (element != null)
            {
                // The lock makes the Remove and Add pair atomic, and Remove must come first
                // because ConditionalWeakTable.Add throws for a key that is already present; a
                // null element is ignored.
                lock (tagMap)
                {
                    // Clear out old values
                    tagMap.Remove(element);

                    // Add new value
                    tagMap.Add(element, tag);
                }
            }
        }

        public static object GetTag(this object element)
        {
            if (element != null)
            {
                object tag;
                lock (tagMap)
                {
                    // A missing entry leaves tag null, which is the same result as a null element.
                    tagMap.TryGetValue(element, out tag);
                }

                return tag;
            }

            return null;
        }
    }
}
