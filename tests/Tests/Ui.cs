using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

// Reaches a form's controls and handlers as its user would, and reads and closes its message boxes.
static class Ui
{
    const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

    public static T Get<T>(object o, string name)
    {
        PropertyInfo p = o.GetType().GetProperty(name, Any);
        return (T)(p != null ? p.GetValue(o) : o.GetType().GetField(name, Any).GetValue(o));
    }

    public static T Open<T>() where T : Form, new()
    {
        T form = new T();
        form.Show();
        Application.DoEvents();
        return form;
    }

    public static void Click(Form form, string button)
    {
        Get<Button>(form, button).PerformClick();
        Application.DoEvents();
    }

    // Runs the action; the message box it opens is closed and its text returned (null if none).
    public static string MessageBoxText(Action action)
    {
        string text = null;
        Timer timer = new Timer { Interval = 100 };
        timer.Tick += delegate
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToArray())
            {
                text = Get<string>(f, "msgbox_text");
                f.Close();
            }
        };
        timer.Start();
        try { action(); } finally { timer.Dispose(); }
        return text;
    }
}
