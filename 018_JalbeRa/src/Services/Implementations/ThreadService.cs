/*
 * Implements IThreadService by forwarding each overload straight to MAUI's
 * MainThread.InvokeOnMainThreadAsync. Sync or async work, with or without a value, gets a task
 * that completes after it has run on the UI thread.
 */
using Microsoft.Maui.ApplicationModel;
using System;
using System.Threading.Tasks;

namespace JalbeRa.Services.Implementations
{
    public class ThreadService : IThreadService
    {
        public Task InvokeOnMainThreadAsync(Action action) => MainThread.InvokeOnMainThreadAsync(action);
        public Task<T> InvokeOnMainThreadAsync<T>(Func<T> func) => MainThread.InvokeOnMainThreadAsync<T>(func);
        public Task InvokeOnMainThreadAsync(Func<Task> action) => MainThread.InvokeOnMainThreadAsync(action);
        public Task<T> InvokeOnMainThreadAsync<T>(Func<Task<T>> func) => MainThread.InvokeOnMainThreadAsync<T>(func);
    }
}
