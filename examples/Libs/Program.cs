// Example for the libraries LibA and LibB: prints TestA and TestB with their defaults, then after
// setting the text and the counter.
using System;

class Program
{
    static void Main()
    {
        LibA.CLibA a = new LibA.CLibA();
        LibB.CLibB b = new LibB.CLibB();
        Console.WriteLine(a.TestA());
        Console.WriteLine(b.TestB());
        a.ChaineA = "Bonjour A";
        a.CptA = 1;
        b.ChaineB = "Bonjour B";
        b.CptB = 2;
        Console.WriteLine(a.TestA());
        Console.WriteLine(b.TestB());
    }
}
