namespace DshEngClass
{
    using System;

    /// <summary>
    /// Common base of the library classes: reports each new, Dispose and finalize to DshDebug,
    /// which counts them per class and sends the class's trace text to the debug window.
    /// A class releases its native data in free(), which runs once, from Dispose or the finalizer.
    /// </summary>
    public abstract class DshBase : IDisposable
    {
        private readonly int class_id;
        private bool disposed;

        protected DshBase()
        {
            class_id = DshDebug.count_new(GetType());
        }

        ~DshBase()
        {
            if (disposed) return;
            disposed = true;
            free();
            DshDebug.count_finalize(class_id);
        }

        public void Dispose()
        {
            if (disposed) return;
            disposed = true;
            free();
            DshDebug.count_dispose(class_id);
            GC.SuppressFinalize(this);
        }

        /// <summary>Releases what the class holds in native memory.</summary>
        protected virtual void free()
        {
        }

        /// <summary>Class trace text, shown in the debug window while the class log is on.</summary>
        protected void trace(string text)
        {
            DshDebug.class_log(class_id, text);
        }
    }
}
