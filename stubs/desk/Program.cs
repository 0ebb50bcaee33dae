// Stand-in for the lighting desk program that Personality Builder debugs a personality on
// (PersonalityHelper.DebugApplication, by default d4.exe in the desk's folder), which cannot be had
// here. Started on a personality file, it reads the fixture, shows its name and attribute count, and
// runs until it is ended; a line "reload" on its standard input makes it read the file again.
using System;
using System.Linq;
using System.Xml.Linq;

namespace Desk
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            Show(args[0]);
            string line;
            while ((line = Console.ReadLine()) != null)
            {
                if (line == "reload")
                {
                    Show(args[0]);
                }
            }
        }

        private static void Show(string fileName)
        {
            XElement fixture = XDocument.Load(fileName).Root;
            Console.WriteLine("Desk: fixture \"{0}\", {1} attributes", (string)fixture.Attribute("Name"), fixture.Elements("Attribute").Count());
        }
    }
}
