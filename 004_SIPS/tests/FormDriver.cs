using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Windows.Forms;

namespace SIPS.Tests
{
    /// <summary>
    /// Plays the user for forms the code under test shows on this thread. A timer looks at the
    /// newest open form: a message box (Mono's MessageBoxForm, text in its private field
    /// msgbox_text) is recorded in Messages and answered with the next of Answers, or Yes/OK; any
    /// other new form gets the next of Steps (posted, so it runs in the form's own modal loop)
    /// and is closed afterwards, or is closed at once when no steps are left.
    /// Answers go to every message box in the order they appear.
    ///   using (var d = new FormDriver()) { d.Steps.Enqueue(f => ...); d.Run(() => form.ShowDialog()); }
    /// </summary>
    public sealed class FormDriver : IDisposable
    {
        public readonly List<string> Messages = new List<string>();
        public readonly Queue<DialogResult> Answers = new Queue<DialogResult>();
        public readonly Queue<Action<Form>> Steps = new Queue<Action<Form>>();
        private readonly HashSet<Form> _seen;
        private readonly Timer _timer = new Timer { Interval = 50 };
        private ExceptionDispatchInfo _error;

        public FormDriver()
        {
            _seen = new HashSet<Form>(Application.OpenForms.Cast<Form>());
            _timer.Tick += Tick;
            _timer.Start();
        }

        /// <summary>Runs what opens the forms, then rethrows the first failure of a step.</summary>
        public void Run(Action open)
        {
            open();
            if (_error != null) _error.Throw();
        }

        /// <summary>A control or tool strip item of the form (or any object), by its field name.</summary>
        public static T Field<T>(object owner, string name)
        {
            return (T)owner.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance).GetValue(owner);
        }

        private void Tick(object sender, EventArgs e)
        {
            Form form = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Visible);
            if (form == null || _seen.Contains(form)) return;
            FieldInfo text = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
            if (text != null)
            {
                Messages.Add((string)text.GetValue(form));
                MessageBoxButtons buttons = (MessageBoxButtons)form.GetType().GetField("msgbox_buttons", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
                form.DialogResult = Answers.Count > 0 ? Answers.Dequeue()
                    : buttons == MessageBoxButtons.YesNo || buttons == MessageBoxButtons.YesNoCancel ? DialogResult.Yes : DialogResult.OK;
                return;
            }
            _seen.Add(form);
            if (Steps.Count == 0) { form.Close(); return; }
            Action<Form> step = Steps.Dequeue();
            form.BeginInvoke((Action)(() =>
            {
                try { step(form); }
                catch (Exception ex) { if (_error == null) _error = ExceptionDispatchInfo.Capture(ex); }
                if (!form.IsDisposed && form.Visible) form.Close();
            }));
        }

        public void Dispose()
        {
            _timer.Dispose();
        }
    }
}
