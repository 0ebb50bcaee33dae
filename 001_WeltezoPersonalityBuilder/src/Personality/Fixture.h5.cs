using System;
using System.Collections.Generic;
using System.Text;
using Weltezo.Personality.Validation;

namespace Weltezo.Personality
{
    // TEMP: owner adds this
    public partial class Fixture
    {
        public string Company { get; set; }

        public ParseResults Load(string path)
        {
            throw new NotImplementedException();
        }
    }

    // TEMP: owner adds this
    public partial class Physical
    {
        public FixtureType Type { get; set; }

        public int PanMax { get; set; }

        public int TiltMax { get; set; }
    }

    // TEMP: owner adds this
    public partial class History
    {
        public string Comment { get; set; }

        public string Date { get; set; }
    }

    // TEMP: owner adds this
    public static partial class PersonalityHelper
    {
        public static int FindDMX(Function function, int value, bool flag)
        {
            double rangeStart = Convert.ToDouble(function.RangeStart);
            double rangeEnd = Convert.ToDouble(function.RangeEnd);
            if (value == -1 || rangeEnd == rangeStart)
            {
                return function.DMXStart;
            }
            return (int)Math.Round(function.DMXStart + (value - rangeStart) / (rangeEnd - rangeStart) * (function.DMXEnd - function.DMXStart));
        }

        public static string[] EnclosedString(string text)
        {
            if (text == null)
            {
                return null;
            }
            var pieces = new List<string>();
            var piece = new StringBuilder();
            bool quoted = false;
            bool inPiece = false;
            foreach (char character in text)
            {
                if (character == '"')
                {
                    quoted = !quoted;
                    inPiece = true;
                }
                else if (char.IsWhiteSpace(character) && !quoted)
                {
                    if (inPiece)
                    {
                        pieces.Add(piece.ToString());
                        piece.Clear();
                        inPiece = false;
                    }
                }
                else
                {
                    piece.Append(character);
                    inPiece = true;
                }
            }
            if (inPiece)
            {
                pieces.Add(piece.ToString());
            }
            return pieces.ToArray();
        }
    }
}
