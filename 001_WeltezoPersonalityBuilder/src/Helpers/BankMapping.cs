/*
 * Plain holder for a bank name and three wheel names; every value starts null and is stored as
 * given, with no checking.
 */
namespace Weltezo.Personality.Builder.Helpers
{
    public class BankMapping
    {
        string bankName;
        string wheel1;
        string wheel2;
        string wheel3;

        public string BankName
        {
            get { return this.bankName; }
            set { this.bankName = value; }
        }

        public string Wheel1
        {
            get { return this.wheel1; }
            set { this.wheel1 = value; }
        }

        public string Wheel2
        {
            get { return this.wheel2; }
            set { this.wheel2 = value; }
        }

        public string Wheel3
        {
            get { return this.wheel3; }
            set { this.wheel3 = value; }
        }

    }
}
