namespace Weltezo.Personality
{
    public partial class Fixture
    {
        // TEMP: owner adds this
        public Fixture(Fixture source)
            : this()
        {
            Name = source.Name;
        }
    }
}
