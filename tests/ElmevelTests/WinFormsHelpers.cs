using System;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Windows.Forms;

namespace ElmevelTests
{
    /// <summary>
    /// Raises a control's protected On... methods, runs code inside a modal dialog, and finds controls.
    /// </summary>
    internal static class WinFormsHelpers
    {
        public static object Call(object target, string method, params object[] args)
        {
            return target.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance,
                null, args.Select(a => a.GetType()).ToArray(), null).Invoke(target, args);
        }

        public static T Field<T>(object target, string name)
        {
            return (T)target.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(target);
        }

        /// <summary>
        /// Keys as the message loop hands them on: WM_KEYDOWN through PreProcessControlMessage.
        /// </summary>
        public static void Press(Control target, params Keys[] keys)
        {
            foreach (Keys key in keys)
            {
                Message msg = Message.Create(target.Handle, 0x100, (IntPtr)key, IntPtr.Zero);
                target.PreProcessControlMessage(ref msg);
            }
        }

        /// <summary>
        /// Runs act on the newest open form once the message loop of a modal show() is running.
        /// </summary>
        public static T WhileShown<T>(Func<T> show, Action<Form> act)
        {
            Exception failure = null;
            using (Timer timer = new Timer { Interval = 100 })
            {
                timer.Tick += (sender, e) =>
                {
                    timer.Stop();
                    Form form = Application.OpenForms.Cast<Form>().LastOrDefault();
                    try
                    {
                        act(form);
                    }
                    catch (Exception ex)
                    {
                        failure = ex;
                        form?.Close();
                    }
                };
                timer.Start();
                T result = show();
                if (failure != null)
                    ExceptionDispatchInfo.Capture(failure).Throw();
                return result;
            }
        }

        public static Control Find(Control parent, Func<Control, bool> match)
        {
            foreach (Control child in parent.Controls)
            {
                Control found = match(child) ? child : Find(child, match);
                if (found != null)
                    return found;
            }
            return null;
        }
    }
}
