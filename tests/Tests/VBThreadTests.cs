using System.Threading;
using System.Windows.Forms;
using Xunit;

public class VBThreadTests
{
    static string Label(Form form, string name) { return Ui.Get<Label>(form, name).Text; }

    [Fact]
    public void StartCountsSuspendResumeAndStop()
    {
        VBThread.Form1 form = Ui.Open<VBThread.Form1>();
        try
        {
            Ui.Click(form, "Button1");
            Assert.False(Ui.Get<Button>(form, "Button1").Enabled);
            Thread.Sleep(300);
            Assert.StartsWith("Thread itération ", Label(form, "Label1"));
            Assert.NotEqual("Thread itération 0", Label(form, "Label1"));

            string shown = Ui.MessageBoxText(() => Ui.Click(form, "Button2"));
            Assert.Equal("Thread en cours...", shown);
            Assert.StartsWith("ThreadState : ", Label(form, "Label2"));

            Ui.Click(form, "Button4");
            Assert.Contains("Suspend", Label(form, "Label2"));
            Thread.Sleep(200);
            string frozen = Label(form, "Label1");
            Thread.Sleep(300);
            Assert.Equal(frozen, Label(form, "Label1"));

            Ui.Click(form, "Button6");
            Assert.DoesNotContain("Suspend", Label(form, "Label2"));
            Thread.Sleep(300);
            Assert.NotEqual(frozen, Label(form, "Label1"));

            Ui.Click(form, "Button5");
            Assert.Equal("ThreadState : Dead...", Label(form, "Label2"));
            Assert.True(Ui.Get<Button>(form, "Button1").Enabled);
            Assert.Equal("Pas de thread", Ui.MessageBoxText(() => Ui.Click(form, "Button2")));
        }
        finally { form.Close(); }
    }

    [Fact]
    public void SetDataThenGetDataShowsEachValue()
    {
        VBThread.Form1 form = Ui.Open<VBThread.Form1>();
        try
        {
            Ui.Click(form, "Button3");
            Ui.Click(form, "Button7");
            Assert.Equal("Hello1", Label(form, "Label2"));
            Ui.Click(form, "Button3");
            Ui.Click(form, "Button7");
            Assert.Equal("Hello2", Label(form, "Label2"));
        }
        finally { form.Close(); }
    }
}
