using System;
using System.Collections.Generic;

namespace Weltezo.Personality.Validation
{
    /// <summary>
    /// One thing the reader of a personality file could not read.
    /// </summary>
    public class ParseResult
    {
        public ParseResult(string message)
        {
            Message = message;
        }

        public string Message { get; private set; }

        public override string ToString()
        {
            return Message;
        }
    }

    /// <summary>
    /// The messages of a file read: empty when all went well.
    /// </summary>
    public class ParseResults : List<ParseResult>
    {
        /// <summary>
        /// The results of the file being read on this thread; null outside Fixture.Load, where a
        /// read error is thrown instead.
        /// </summary>
        [ThreadStatic]
        internal static ParseResults Current;

        /// <summary>
        /// Runs one element's read; a failure is recorded and the element skipped, or thrown
        /// where no file is being read.
        /// </summary>
        internal static T Try<T>(Func<T> read) where T : class
        {
            if (Current == null)
            {
                return read();
            }
            try
            {
                return read();
            }
            catch (Exception ex)
            {
                Current.Add(new ParseResult(ex.Message));
                return null;
            }
        }

        /// <summary>
        /// Reads one child element through Try and adds it to the list, unless it was skipped.
        /// </summary>
        internal static void ReadInto<T>(ICollection<T> list, Func<T> read) where T : class
        {
            T item = Try(read);
            if (item != null)
            {
                list.Add(item);
            }
        }
    }
}
