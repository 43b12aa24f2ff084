namespace DshEngClass
{
    using System;
    using System.Linq;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Counts, per library class, how many objects were made, disposed and finalized, and sends
    /// class trace text to the window trace_form_handle as message trace_WM (wParam = ANSI text).
    /// A class id is the position of the class name in the sorted list of DshBase classes.
    /// </summary>
    public static class DshDebug
    {
        public const int MAX_CLASS = 146;

        public static IntPtr trace_form_handle = IntPtr.Zero;
        public static int trace_WM = 0;

        private static readonly string[] names;
        private static readonly bool[] flags = new bool[MAX_CLASS];
        private static readonly int[] n_new = new int[MAX_CLASS];
        private static readonly int[] n_dis = new int[MAX_CLASS];
        private static readonly int[] n_fin = new int[MAX_CLASS];
        private static readonly object sync = new object();
        private static bool log_on;
        private static bool trace_log_on;

        static DshDebug()
        {
            names = typeof(DshBase).Assembly.GetTypes()
                .Where(t => t.IsSubclassOf(typeof(DshBase)) && !t.IsAbstract)
                .Select(t => t.Name).OrderBy(n => n, StringComparer.Ordinal)
                .Take(MAX_CLASS).ToArray();
            init_DshDebug();
        }

        /// <summary>Every class traced; the counts are kept.</summary>
        public static void init_DshDebug()
        {
            for (int i = 0; i < MAX_CLASS; i++) flags[i] = true;
        }

        public static string get_class_name(int id)
        {
            return (id >= 0 && id < names.Length) ? names[id] : "";
        }

        public static void set_trace_flag(int id, bool flag)
        {
            if (id >= 0 && id < MAX_CLASS) flags[id] = flag;
        }

        public static bool get_trace_flag(int id)
        {
            return id >= 0 && id < MAX_CLASS && flags[id];
        }

        public static void reset_trace_count(int id)
        {
            if (id < 0 || id >= MAX_CLASS) return;
            lock (sync) { n_new[id] = 0; n_dis[id] = 0; n_fin[id] = 0; }
        }

        /// <summary>Returns the objects still in use, or -1 for an id with no class.</summary>
        public static int get_trace_count(int id, ref int new_n, ref int dis_n, ref int fin_n)
        {
            if (id < 0 || id >= names.Length) return -1;
            lock (sync)
            {
                new_n = n_new[id]; dis_n = n_dis[id]; fin_n = n_fin[id];
                return new_n - dis_n - fin_n;
            }
        }

        /// <summary>The classes' own trace text (EngClass log).</summary>
        public static void enable_log(bool flag) { log_on = flag; }

        /// <summary>The new / dispose text of each traced class.</summary>
        public static void enable_trace_log(bool flag) { trace_log_on = flag; }

        internal static int count_new(Type t)
        {
            int id = Array.IndexOf(names, t.Name);
            if (id < 0) return -1;
            lock (sync) n_new[id]++;
            if (trace_log_on) send(id, "new");
            return id;
        }

        internal static void count_dispose(int id)
        {
            if (id < 0) return;
            lock (sync) n_dis[id]++;
            if (trace_log_on) send(id, "dispose");
        }

        /// <summary>Only counted: the finalizer thread sends nothing to a window.</summary>
        internal static void count_finalize(int id)
        {
            if (id < 0) return;
            lock (sync) n_fin[id]++;
        }

        internal static void class_log(int id, string text)
        {
            if (log_on) send(id, text);
        }

        /// <summary>The item reader / writer's data log (HSMS.D_SetDebugMode).</summary>
        internal static void hsms_log(string text)
        {
            send_text("HSMS : " + text);
        }

        private static void send(int id, string text)
        {
            if (get_trace_flag(id)) send_text(names[id] + " : " + text);
        }

        private static void send_text(string text)
        {
            if (trace_form_handle == IntPtr.Zero) return;
            // The entry, then a bare line break that the window writes unstamped to end its line.
            foreach (string t in new[] { text, "\r\n" })
            {
                IntPtr p = Marshal.StringToCoTaskMemAnsi(t);
                try { eng_lib.SendMessage(trace_form_handle, trace_WM, p, IntPtr.Zero); }
                finally { Marshal.FreeCoTaskMem(p); }
            }
        }
    }
}
