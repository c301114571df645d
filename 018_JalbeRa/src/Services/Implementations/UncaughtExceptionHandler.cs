/*
 * Routes crashes from four sources into one path. AppDomain unhandled exceptions, unobserved task
 * exceptions, Android environment throwables and Java thread uncaught exceptions each reach
 * HandleAsync. HandleAsync reports them as ExceptionType.Crash through the IReportingErrorService
 * resolved from DependencyService. The entry points are async void, so control returns to whoever
 * raised the event before the report completes.
 */
using Android.Runtime;
using Java.Lang;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Enums;
using Invariant = System.Exception;
using Thread = Java.Lang.Thread;

namespace JalbeRa.Services.Implementations;

/// <summary>
/// Wrapper class that implements the <see cref="IUncaughtExceptionHandler"/> interface.
/// </summary>
public class UncaughtExceptionHandler : Java.Lang.Object, Thread.IUncaughtExceptionHandler, IUncaughtExceptionHandler
{
    private static IReportingErrorService _reportingErrorService => DependencyService.Get<IReportingErrorService>();

    public async void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e)
    {
        // ExceptionObject is typed as object. A value that is not an exception matches neither
        // case and is not reported.
        switch (e.ExceptionObject)
        {
            case Java.Lang.Exception javaException:
                await HandleAsync(javaException);
                break;
            case Invariant exception:
                await HandleAsync(exception);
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

    async void Thread.IUncaughtExceptionHandler.UncaughtException(Thread thread, Throwable exception)
    {
        // The Throwable can be passed where System.Exception is expected because
        // Java.Lang.Throwable derives from System.Exception in the Android bindings.
        await HandleAsync(exception);
    }

    private async Task HandleAsync(Invariant exception)
    {
        await _reportingErrorService.ReportAsync(exception, ExceptionType.Crash);
    }

}
