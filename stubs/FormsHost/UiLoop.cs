// Stand-in for the phone's UI thread: one thread that runs queued work (Device.BeginInvokeOnMainThread,
// await continuations, timers, animation ticks) one item at a time.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Diagnostics;
using System.Threading;

namespace FormsHost
{
    public sealed class UiLoop : SynchronizationContext
    {
        public static new UiLoop Current { get; private set; }

        readonly BlockingCollection<(Action action, bool tick)> queue = new BlockingCollection<(Action, bool)>();
        readonly List<IDisposable> timers = new List<IDisposable>();
        readonly Stopwatch clock = Stopwatch.StartNew();
        Thread thread;
        int pending;            // queued work that is not a timer or animation tick
        long lastWork;          // clock time the last such work ended
        long workDone;

        /// <summary>Runs on the UI thread after each piece of work (the host keeps pages' Appearing in step).</summary>
        public Action AfterWork;
        /// <summary>Messages for the user (errors, opened links); the screen shows and clears them.</summary>
        public readonly List<string> Notices = new List<string>();
        /// <summary>Every unhandled exception the app raised on the UI thread.</summary>
        public readonly List<Exception> Errors = new List<Exception>();

        public UiLoop() { Current = this; }

        public bool IsUiThread => Thread.CurrentThread == thread;
        public bool Stopped { get; private set; }
        public long WorkDone => Interlocked.Read(ref workDone);

        public void Post(Action action, bool tick = false)
        {
            if (Stopped) return;
            if (!tick) Interlocked.Increment(ref pending);
            try { queue.Add((action, tick)); }
            catch (InvalidOperationException) { }
        }

        public override void Post(SendOrPostCallback d, object state) => Post(() => d(state));

        public override void Send(SendOrPostCallback d, object state)
        {
            if (IsUiThread) d(state); else Invoke(() => d(state));
        }

        public void Track(IDisposable timer) { lock (timers) timers.Add(timer); }

        public void Notice(string text) { lock (Notices) Notices.Add(text); }

        /// <summary>Runs the loop on the calling thread until Stop.</summary>
        public void Run()
        {
            thread = Thread.CurrentThread;
            SetSynchronizationContext(this);
            foreach (var (action, tick) in queue.GetConsumingEnumerable())
            {
                try { action(); }
                catch (Exception e) { Report(e); }
                if (!tick)
                {
                    try { AfterWork?.Invoke(); } catch (Exception e) { Report(e); }
                    Interlocked.Exchange(ref lastWork, clock.ElapsedMilliseconds);
                    Interlocked.Increment(ref workDone);
                    Interlocked.Decrement(ref pending);
                }
            }
        }

        void Report(Exception e)
        {
            while (e is System.Reflection.TargetInvocationException && e.InnerException != null) e = e.InnerException;
            lock (Errors) Errors.Add(e);
            Notice("unhandled exception: " + e);
        }

        public void Stop()
        {
            if (Stopped) return;
            Stopped = true;
            lock (timers) foreach (var t in timers) t.Dispose();
            queue.CompleteAdding();
        }

        /// <summary>Runs work on the UI thread and waits for it; its exception is thrown here.</summary>
        public T Invoke<T>(Func<T> func)
        {
            if (IsUiThread) return func();
            T result = default;
            Exception error = null;
            using (var done = new ManualResetEventSlim())
            {
                Post(() => { try { result = func(); } catch (Exception e) { error = e; } finally { done.Set(); } });
                while (!done.Wait(100))
                    if (Stopped && queue.IsCompleted) throw new InvalidOperationException("the app has quit");
            }
            if (error != null) System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(error).Throw();
            return result;
        }

        public void Invoke(Action action) => Invoke<object>(() => { action(); return null; });

        /// <summary>Thread-pool work running or queued (the app's background loads among it).</summary>
        public static long PoolBusy()
        {
            ThreadPool.GetMaxThreads(out var max, out _);
            ThreadPool.GetAvailableThreads(out var free, out _);
            return max - free + ThreadPool.PendingWorkItemCount;
        }

        /// <summary>
        /// Waits until no work but ticks has run for quietMs (at most maxMs), and the thread pool is back
        /// to poolBaseline (work the app started in the background has ended). True when settled.
        /// </summary>
        public bool WaitIdle(int quietMs = 250, int maxMs = 5000, long poolBaseline = long.MaxValue)
        {
            var start = clock.ElapsedMilliseconds;
            long lastPoolWork = 0;
            while (!Stopped)
            {
                var now = clock.ElapsedMilliseconds;
                if (PoolBusy() > poolBaseline) lastPoolWork = now;
                if (Interlocked.CompareExchange(ref pending, 0, 0) == 0 && now - Math.Max(Interlocked.Read(ref lastWork), lastPoolWork) >= quietMs) return true;
                if (now - start >= maxMs) return false;
                Thread.Sleep(20);
            }
            return true;
        }
    }
}
