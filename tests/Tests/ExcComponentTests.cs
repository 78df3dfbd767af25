/*
 * Clicks each of the form's two buttons and checks that the message box shows the SEHException's
 * default message, closing the form even when an assertion fails.
 */
using System.Windows.Forms;
using Xunit;

public class ExcComponentTests
{
    [Theory]
    [InlineData("Button1")]
    [InlineData("Button2")]
    public void ButtonShowsTheComponentsException(string button)
    {
        TestExcComponentVB.Form1 form = Ui.Open<TestExcComponentVB.Form1>();
        try
        {
            Assert.Equal("External component has thrown an exception.", Ui.MessageBoxText(() => Ui.Click(form, button)));
        }
        finally { form.Close(); }
    }
}
