/*
 * Checks that TestA and TestB join the text and the counter with one space, first with their
 * initial values, then after both have been set.
 */
using Xunit;

public class LibTests
{
    [Fact]
    public void TestAJoinsTextAndCounter()
    {
        LibA.CLibA a = new LibA.CLibA();
        Assert.Equal("InitialA 8263", a.TestA());
        a.ChaineA = "Texte";
        a.CptA = 42;
        Assert.Equal("Texte 42", a.TestA());
    }

    [Fact]
    public void TestBJoinsTextAndCounter()
    {
        LibB.CLibB b = new LibB.CLibB();
        Assert.Equal("InitialB 8264", b.TestB());
        b.ChaineB = "Texte";
        // A negative counter keeps its minus sign.
        b.CptB = -7;
        Assert.Equal("Texte -7", b.TestB());
    }
}
