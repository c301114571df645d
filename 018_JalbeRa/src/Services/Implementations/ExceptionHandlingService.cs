/*
 * Runs a delegate and routes whatever it throws, so that no exception reaches the caller through
 * the catch clauses here. Session expiry and network loss go to the app events service,
 * cancellations are dropped, and any other exception goes to the error-reporting service. Handle
 * is the blocking wrapper around HandleAsync.
 */
using JalbeRa.Definitions.Exceptions;
using JalbeRa.Definitions.Services;
using System;
using System.Threading.Tasks;

namespace JalbeRa.Services.Implementations
{
    public class ExceptionHandlingService : IExceptionHandlingService
    {
        // Dependency Service was causing circular dependency for services that handles a signed user's data, so using manual dependency
        protected static IReportingErrorService _reportingErrorService =>
            Microsoft.Maui.Controls.DependencyService.Get<IReportingErrorService>();

        /// <summary>
        /// Both services are looked up again on each access, so they resolve to whatever
        /// DependencyService holds when the exception happens.
        /// </summary>
        protected static IJalbeRaEventsService _eventsService =>
            Microsoft.Maui.Controls.DependencyService.Get<IJalbeRaEventsService>();

        public void Handle(Action action)
        {
            // Blocks the calling thread until HandleAsync ends; the action's exceptions are caught
            // inside, so Wait does not rethrow them.
            HandleAsync(() =>
            {
                action();
                return Task.CompletedTask;
            }).Wait();
        }

        public async Task HandleAsync(Func<Task> task)
        {
            // The catch order matters: TaskCanceledException derives from
            // OperationCanceledException, and both must precede the general clause or
            // cancellations would be reported.
            try
            {
                await task();
            }
            catch (SessionExpiredException exception)
            {
                _eventsService.SessionExpired(exception);
            }
            catch (NetworkUnavailableException exception)
            {
                _eventsService.NetworkUnavailable(exception);
            }
            catch (TaskCanceledException)
            {
                // Don't publish cancellation as crashes
            }
            catch (OperationCanceledException)
            {
                // Don't publish cancellation as crashes
            }
            catch (Exception exception)
            {
                // The report is not awaited, so HandleAsync can finish before reporting does.
                _reportingErrorService.ReportAsync(exception);
            }
        }
    }
}
