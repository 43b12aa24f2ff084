// Helper of the USER32 SendMessage stand-in (user32.c): runs the window's WndProc.
namespace Win32Helper
{
    using System;
    using System.Reflection;
    using System.Threading;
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
            if (!c.InvokeRequired)
            {
                ui = Thread.CurrentThread;
                return run();
            }
            // Windows hands a message sent from another thread to the window's thread also while
            // that thread waits (an STA wait for a lock pumps it); Mono's waits do not. When the
            // window's thread stays in a wait, the message is run for it on this thread.
            int taken = 0;
            long result = 0;
            Action once = () => { if (Interlocked.Exchange(ref taken, 1) == 0) result = run(); };
            IAsyncResult r = c.BeginInvoke(once);
            while (!r.AsyncWaitHandle.WaitOne(100))
                if (ui != null && (ui.ThreadState & ThreadState.WaitSleepJoin) != 0
                    && Interlocked.Exchange(ref taken, 1) == 0)
                    return run();
            return result;
        }

        /// <summary>The thread the windows run on, once a message was sent on it.</summary>
        private static Thread ui;
    }
}
