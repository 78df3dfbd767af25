/*
 * Drives the VBThread form through its buttons: Button1 starts a worker that counts into Label1,
 * Button2 shows its state, Button4, Button6 and Button5 suspend, resume and stop it, and Button3
 * and Button7 store and read data. Pump keeps the UI thread handling its messages, since the
 * worker's label updates only show while that happens.
 */
using System;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;

public class VBThreadTests
{
    /// <summary>
    /// Reads a label's text by control name through Ui.Get's reflection lookup.
    /// </summary>
    static string Label(Form form, string name) { return Ui.Get<Label>(form, name).Text; }

    // Waits while the UI thread handles its messages, as it does when nothing else runs on it.
    static void Pump(int ms)
    {
        // Calls DoEvents every 10 ms until the deadline; a plain Sleep would leave the worker's
        // queued updates unhandled.
        for (DateTime end = DateTime.Now.AddMilliseconds(ms); DateTime.Now < end; Thread.Sleep(10)) Application.DoEvents();
    }

    [Fact]
    public void StartCountsSuspendResumeAndStop()
    {
        VBThread.Form1 form = Ui.Open<VBThread.Form1>();
        try
        {
            Ui.Click(form, "Button1");
            // Start disables its own button until the thread is stopped, when it is enabled again.
            Assert.False(Ui.Get<Button>(form, "Button1").Enabled);
            // The worker writes the label only through the UI thread, so nothing changes while it is busy.
            string first = Label(form, "Label1");
            Thread.Sleep(300);
            Assert.Equal(first, Label(form, "Label1"));
            Pump(300);
            Assert.StartsWith("Thread itération ", Label(form, "Label1"));
            // A value other than iteration 0 shows the count moved on during Pump.
            Assert.NotEqual("Thread itération 0", Label(form, "Label1"));

            // While a thread runs, Button2 both shows a message box and writes the thread state
            // into Label2.
            string shown = Ui.MessageBoxText(() => Ui.Click(form, "Button2"));
            Assert.Equal("Thread en cours...", shown);
            Assert.StartsWith("ThreadState : ", Label(form, "Label2"));

            Ui.Click(form, "Button4");
            Assert.Contains("Suspend", Label(form, "Label2"));
            // Pumping first lets updates queued before the suspend land, so the frozen value is
            // taken only after them.
            Pump(200);
            string frozen = Label(form, "Label1");
            Pump(300);
            Assert.Equal(frozen, Label(form, "Label1"));

            Ui.Click(form, "Button6");
            Assert.DoesNotContain("Suspend", Label(form, "Label2"));
            Pump(300);
            Assert.NotEqual(frozen, Label(form, "Label1"));

            Ui.Click(form, "Button5");
            // Stop leaves exactly "ThreadState : Dead...", and afterwards Button2 reports that
            // there is no thread.
            Assert.Equal("ThreadState : Dead...", Label(form, "Label2"));
            Assert.True(Ui.Get<Button>(form, "Button1").Enabled);
            Assert.Equal("Pas de thread", Ui.MessageBoxText(() => Ui.Click(form, "Button2")));
        }
        finally { form.Close(); }
    }

    [Fact]
    public void SuspendAfterTheThreadEndedShowsItsState()
    {
        VBThread.Form1 form = Ui.Open<VBThread.Form1>();
        try
        {
            // Join makes sure the empty thread has finished before it is handed to the form.
            Thread ended = new Thread(delegate () { });
            ended.Start();
            ended.Join();
            // The form's private field t is set by reflection, so Suspend meets a thread that has
            // already stopped and only shows its state.
            typeof(VBThread.Form1).GetField("t", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(form, ended);
            Ui.Click(form, "Button4");
            Assert.Equal("ThreadState : Stopped", Label(form, "Label2"));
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
            // A second Set then Get shows Hello2 instead of Hello1, so the stored value changes on
            // each round.
            Ui.Click(form, "Button3");
            Ui.Click(form, "Button7");
            Assert.Equal("Hello2", Label(form, "Label2"));
        }
        finally { form.Close(); }
    }
}
