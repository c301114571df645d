/*
 * Forwards unhandled exceptions from the .NET domain, unobserved tasks, the Android runtime and
 * Java threads to the error-reporting service. Every handler passes its exception to HandleAsync,
 * which awaits the report. The class only supplies these handler methods and attaches none of them
 * itself.
 */
using JalbeRa.Services;
using Android.Runtime;
using Microsoft.Maui.Controls;
using System;
using System.Threading.Tasks;

namespace JalbeRa.Services.Implementations
{
    public class AndroidUncaughtExceptionHandler
        : Java.Lang.Object, Java.Lang.Thread.IUncaughtExceptionHandler, IUncaughtExceptionHandler
    {
        /// <summary>
        /// Resolved anew on each access, so the service registered at the moment of the crash is
        /// the one used.
        /// </summary>
        private static IReportingErrorService _reportingErrorService => DependencyService.Get<IReportingErrorService>();

        public async void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            // An ExceptionObject that matches neither case falls through and is not reported.
            switch (e.ExceptionObject)
            {
                case Java.Lang.Exception javaException:
                    await HandleAsync(javaException);
                    break;
                case Exception dotnetException:
                    await HandleAsync(dotnetException);
                    break;
            }
        }

        public async void CurrentDomain_UnobservedTaskException(object sender, UnobservedTaskExceptionEventArgs e)
        {
            await HandleAsync(e.Exception);
        }

        public async void AndroidEnvironment_UnhandledException(object sender, RaiseThrowableEventArgs e)
        {
            await HandleAsync(e.Exception);
        }

        async void Java.Lang.Thread.IUncaughtExceptionHandler.UncaughtException(Java.Lang.Thread thread, Java.Lang.Throwable exception)
        {
            await HandleAsync(exception);
        }

        private async Task HandleAsync(Exception exception)
        {
            await _reportingErrorService.ReportAsync(exception);
        }
    }
}
