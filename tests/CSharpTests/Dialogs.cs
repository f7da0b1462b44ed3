using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace CSharpTests
{
    /// <summary>
    /// Answers the message boxes and dialogs a program shows: under Mono each message box is a
    /// MessageBoxForm in Application.OpenForms, read and answered from a timer started before.
    /// </summary>
    static class Dialogs
    {
        /// <summary>
        /// Runs the action, answering each message box with the next of the button captions given
        /// ("OK" when none are left) and handing every other form that shows to onForm, once;
        /// returns the text of each box in order.
        /// </summary>
        public static List<string> Handling(Action action, Action<Form> onForm, params string[] answers)
        {
            var texts = new List<string>();
            var pending = new Queue<string>(answers);
            var seen = new HashSet<Form>();
            using (var timer = new Timer { Interval = 100 })
            {
                timer.Tick += (s, e) =>
                {
                    foreach (Form box in Application.OpenForms.Cast<Form>().ToList())
                    {
                        if (!box.Visible || !seen.Add(box)) continue;
                        if (box.GetType().Name != "MessageBoxForm")
                        {
                            box.BeginInvoke(new Action(() => onForm(box)));
                            continue;
                        }
                        texts.Add((string)box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(box));
                        string answer = pending.Count > 0 ? pending.Dequeue() : "OK";
                        box.Controls.OfType<Button>().First(b => b.Text.Replace("&", "") == answer).PerformClick();
                    }
                };
                timer.Start();
                action();
            }
            return texts;
        }

        /// <summary>The control of that name on the form, wherever it sits.</summary>
        public static T Find<T>(Control form, string name) where T : Control => form.Controls.Find(name, true).OfType<T>().Single();
    }
}
