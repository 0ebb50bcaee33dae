namespace Weltezo.Personality
{
    // TEMP: owner adds this
    public partial class ModeAttribute
    {
        public Attribute RootAttribute { get; set; }
    }
}
