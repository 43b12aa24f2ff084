// Helper of the USER32 SendMessage stand-in (user32.c): runs the window's WndProc.
namespace Win32Helper
{
    using System;
    using System.Reflection;
    using System.Windows.Forms;

    public static class Window
    {
        private static readonly MethodInfo wndproc = typeof(Control).GetMethod("WndProc",
            BindingFlags.Instance | BindingFlags.NonPublic, null,
            new Type[] { typeof(Message).MakeByRefType() }, null);

        /// <summary>Runs the control's WndProc with the message on the control's thread and
        /// returns its result; 0 when hwnd is no control of this process.</summary>
        public static long SendMessage(long hwnd, int msg, long wp, long lp)
        {
            Control c = Control.FromHandle((IntPtr)hwnd);
            if (c == null || c.IsDisposed) return 0;
            Func<long> run = () =>
            {
                object[] args = { Message.Create((IntPtr)hwnd, msg, (IntPtr)wp, (IntPtr)lp) };
                wndproc.Invoke(c, args);
                return (long)((Message)args[0]).Result;
            };
            return c.InvokeRequired ? (long)c.Invoke(run) : run();
        }
    }
}
