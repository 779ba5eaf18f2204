using System;
using System.Collections.Concurrent;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Addimat_COM_WF;

// Runs the key-reader window on a UI thread, as Program.Main does, in a fresh folder that
// holds the simulated reader's port; reaches its controls as the user does.
public sealed class KeyReaderWindow : IDisposable
{
    public readonly AddImatMng Form;
    public readonly BlockingCollection<string> Events = new BlockingCollection<string>();
    public readonly BlockingCollection<string> Dialogs = new BlockingCollection<string>();
    public readonly string Folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
    private string saveAs;

    // One UI thread for every window, as in the program: WinForms' synchronization context stays with the first.
    private static Control ui;

    private static Control UiThread()
    {
        if (ui == null)
        {
            ManualResetEvent ready = new ManualResetEvent(false);
            Thread thread = new Thread(() =>
            {
                ui = new Control();
                ui.CreateControl();
                IntPtr handle = ui.Handle;
                // answers the dialogs the windows open
                System.Windows.Forms.Timer answer = new System.Windows.Forms.Timer { Interval = 100 };
                answer.Tick += (s, e) => { if (current != null) current.AnswerDialogs(); };
                answer.Start();
                ready.Set();
                Application.Run();
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.IsBackground = true;
            thread.Start();
            ready.WaitOne();
        }
        return ui;
    }

    private static KeyReaderWindow current;

    public KeyReaderWindow(Action<string> beforeStart)
    {
        Directory.CreateDirectory(Folder);
        Directory.SetCurrentDirectory(Folder);
        beforeStart(Folder);
        current = this;
        Form = (AddImatMng)UiThread().Invoke((Func<AddImatMng>)(() =>
        {
            AddImatMng form = new AddImatMng();
            form.OnLoggedInEvent += code => Events.Add("in " + code);
            form.OnLoggedOutEvent += code => Events.Add("out " + code);
            form.Show();
            return form;
        }));
    }

    public T Control<T>(string name) where T : Control
    {
        return (T)typeof(AddImatMng).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(Form);
    }

    public T Ui<T>(Func<T> f)
    {
        return (T)ui.Invoke(f);
    }

    public void Ui(Action a)
    {
        ui.Invoke(a);
    }

    public void Click(string button)
    {
        ui.BeginInvoke((Action)(() => Control<Button>(button).PerformClick()));
    }

    public void SaveAs(string path)
    {
        saveAs = path;
        Click("butSaveToFile");
    }

    public string Next(int timeout = 3000)
    {
        string e;
        return Events.TryTake(out e, timeout) ? e : "(none)";
    }

    public void Drain()
    {
        string e;
        while (Events.TryTake(out e, 700)) { }
    }

    public bool WaitFor(Func<bool> condition, int timeout = 5000)
    {
        DateTime end = DateTime.Now.AddMilliseconds(timeout);
        while (DateTime.Now < end)
        {
            if (Ui(condition))
                return true;
            Thread.Sleep(50);
        }
        return false;
    }

    private void AnswerDialogs()
    {
        foreach (Form open in Application.OpenForms)
        {
            if (open == Form || !open.Visible)
                continue;
            if (open.GetType().Name == "MessageBoxForm")
            {
                FieldInfo text = open.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                Dialogs.Add(open.Text + ": " + (text != null ? text.GetValue(open) : ""));
                open.DialogResult = DialogResult.OK;
                open.Close();
                return;
            }
            if (saveAs != null)
            {
                ComboBox name = Find<ComboBox>(open, c => c.DropDownStyle == ComboBoxStyle.DropDown && c.Enabled && c.Visible && c.Top > open.ClientSize.Height / 2);
                Button save = Find<Button>(open, b => b.Text.Contains("Save"));
                if (name != null && save != null)
                {
                    name.Text = saveAs;
                    saveAs = null;
                    save.PerformClick();
                    return;
                }
            }
        }
    }

    private static T Find<T>(Control parent, Func<T, bool> match) where T : Control
    {
        foreach (Control c in parent.Controls)
        {
            T found = c as T;
            if (found != null && match(found))
                return found;
            found = Find(c, match);
            if (found != null)
                return found;
        }
        return null;
    }

    public void Dispose()
    {
        ui.Invoke((Action)(() => { if (!Form.IsDisposed) Form.Close(); }));
        current = null;
        Directory.SetCurrentDirectory(Path.GetTempPath());
        try { Directory.Delete(Folder, true); }
        catch (IOException) { }
    }
}
