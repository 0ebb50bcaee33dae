/*
 * Exposes a fixed subset of a Fixture to property-grid style editors, using Category, DisplayName
 * and Description attributes for grouping and labels. Every getter and setter goes straight to the
 * wrapped fixture, and the movement properties reach it through its Physical member, so edits
 * apply at once with no copy to write back.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Weltezo.Personality.Builder
{
    /// <summary>
    /// Provides summary view of a fixture. This is a wrapper class for Fixture
    /// to ensure we only expose the desired properties.
    /// </summary>
    public class FixtureSummary
    {
        // Wrapped fixture
        Fixture wrappedFixture;

        /// <summary>
        /// The constructor only reads the ref argument, so later pointing the caller's variable at
        /// another fixture does not retarget this wrapper.
        /// </summary>
        public FixtureSummary(ref Fixture Fixture)
        {
            wrappedFixture = Fixture;
        }

        [Category("Fixture")]
        [Description("Name of this fixture")]
        [Browsable(true)]
        public string Name
        {
            get { return wrappedFixture.Name; }
            set { wrappedFixture.Name = value; }
        }

        [Category("Fixture")]
        [DisplayName("Short Name")]
        [Description("Short name of this fixture. Maximum length of 10 characters.")]
        [Browsable(true)]
        public string ShortName
        {
            // The ten-character limit in the description is not checked here; the value is handed
            // on unchanged.
            get { return wrappedFixture.ShortName; }
            set { wrappedFixture.ShortName = value; }
        }

        [Category("Fixture")]
        [DisplayName("Manufacturer")]
        [Description("Name of the company that manufactured the fixture.")]
        [Browsable(true)]
        public string Company
        {
            get { return wrappedFixture.Company; }
            set { wrappedFixture.Company = value; }
        }

        [Category("Movement")]
        [DisplayName("Fixture Type")]
        public Weltezo.Personality.FixtureType Type
        {
            // Physical is read on every access, so replacing the fixture's Physical object is
            // picked up by the next read.
            get { return wrappedFixture.Physical.Type; }
            set { wrappedFixture.Physical.Type = value; }
        }

        [Category("Movement")]
        [DisplayName("Pan Maximum")]
        [Description("Maximum pan movement in degrees")]
        public int PanMax
        {
            get { return wrappedFixture.Physical.PanMax; }
            set { wrappedFixture.Physical.PanMax = value; }
        }

        [Category("Movement")]
        [DisplayName("Tilt Maximum")]
        [Description("Maximum tilt movement in degrees")]
        public int TiltMax
        {
            get { return wrappedFixture.Physical.TiltMax; }
            set { wrappedFixture.Physical.TiltMax = value; }
        }
    }
}
