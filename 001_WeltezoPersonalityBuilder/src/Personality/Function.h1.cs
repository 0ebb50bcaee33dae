namespace Weltezo.Personality
{
    // TEMP: owner adds this
    public partial class Function
    {
        public int DMXStart { get; set; }
        public int DMXEnd { get; set; }
        public int RangeStart { get; set; }
        public int RangeEnd { get; set; }
        public System.Drawing.Color? GetColor() { throw new System.NotImplementedException(); }
    }
}
