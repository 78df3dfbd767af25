// Example for the BarnesAndNoble proxy of 016: prints the sales rank of the ISBN given as argument.
// Run with http_proxy pointing at the outside-site stand-in (see the README).
using System;

class Program
{
    static void Main(string[] args)
    {
        GetBookDetailsMatches details = new BarnesAndNoble().GetBookDetails(args[0]);
        Console.WriteLine("Sales rank: " + (details.Rank ?? "(none)"));
    }
}
