/*
 * Marshals a synchronous or async delegate onto the main thread and returns a task that carries
 * its result.
 */
using System;
using System.Threading.Tasks;

namespace JalbeRa.Services {
    public interface IThreadService {
        Task InvokeOnMainThreadAsync(Action action);
        Task<T> InvokeOnMainThreadAsync<T>(Func<T> func);
        Task InvokeOnMainThreadAsync(Func<Task> action);
        Task<T> InvokeOnMainThreadAsync<T>(Func<Task<T>> func);
    }
}
