using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace CSharpTests
{
    /// <summary>
    /// Shows a program's form as the program does, answers each message box that the form opens
    /// (a modal box would stop the test) and keeps the texts of those boxes in order.
    /// </summary>
    sealed class ShownForm : IDisposable
    {
        public readonly Form Form;
        public readonly List<string> Messages = new List<string>();
        readonly Timer closer = new Timer { Interval = 50 };

        public ShownForm(Form form)
        {
            Form = form;
            closer.Tick += CloseMessageBoxes;
            closer.Start();
            form.Show();
        }

        public T Control<T>(string name) where T : Control
        {
            return (T)Form.Controls.Find(name, true)[0];
        }

        public void Click(string buttonName)
        {
            Control<Button>(buttonName).PerformClick();
        }

        void CloseMessageBoxes(object sender, EventArgs e)
        {
            foreach (Form box in Application.OpenForms.Cast<Form>().ToList())
            {
                if (box.GetType().Name == "MessageBoxForm")
                {
                    Messages.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box));
                    box.Close();
                }
            }
        }

        public void Dispose()
        {
            closer.Stop();
            Form.Dispose();
        }
    }
}
