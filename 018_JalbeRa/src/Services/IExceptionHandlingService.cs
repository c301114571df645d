using System;
using System.Threading.Tasks;

namespace JalbeRa.Services
{
    /// <summary>
    /// Represents service to handle unhandled exceptions.
    /// </summary>
    public interface IExceptionHandlingService
    {
        /// <summary>
        /// Handle sync method wrapped in a try-catch with default crash report.
        /// </summary>
        /// <param name="action">Method to wrap.</param>
        void Handle(Action action);

        /// <summary>
        /// Handle async method wrapped in a try-catch with default crash report.
        /// </summary>
        /// <param name="task">Async method to wrap</param>
        Task HandleAsync(Func<Task> task);
    }
}
