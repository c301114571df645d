using System;
using System.Threading.Tasks;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Services;

namespace JalbeRa.Services.Implementations
{
    /// <summary>
    /// Reports unobserved task exceptions; unhandled domain exceptions keep the default behaviour.
    /// </summary>
    public class iOSUncaughtExceptionHandler : IUncaughtExceptionHandler
    {
        // Dependency Service was causing circular dependency for services that handles a signed user's data, so using manual dependency
        static IReportingErrorService _reportingErrorService => Microsoft.Maui.Controls.DependencyService.Get<IReportingErrorService>();

        public async void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            // Left empty to allow the default behaviour when the app itself prints the error to the console
            await Task.CompletedTask;
        }

        /// <summary>
        /// async void is required by the event signature; an exception thrown while reporting is
        /// not caught here.
        /// </summary>
        public async void CurrentDomain_UnobservedTaskException(object sender, UnobservedTaskExceptionEventArgs e)
        {
            await HandleAsync(e.Exception);
        }

        async Task HandleAsync(Exception exception)
        {
            await _reportingErrorService.ReportAsync(exception);
        }
    }
}
