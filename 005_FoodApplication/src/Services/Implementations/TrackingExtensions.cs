/*
 * Runs tracking code on a thread-pool task and returns at once, so the caller neither waits for
 * tracking nor sees its errors. Any exception thrown by the action or awaited function is passed
 * to the error reporting service.
 */
using System;
using System.Threading.Tasks;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Services;

namespace Food.Application.Services.Implementations;

public static class TrackingExtensions
{
    private static IReportingErrorService _reportingErrorService => DependencyService.Get<IReportingErrorService>();
    
    public static void TrackSafely(this IFirebaseTrackingService service, Action trackingAction)
    {
        Task.Run(() =>
        {
            try
            {
                trackingAction();
            }
            catch (Exception ex)
            {
                _reportingErrorService.ReportAsync(ex);
            }
        });
    }
    
    public static void TrackSafely<T>(this IFirebaseTrackingService service, Func<Task<T>> asyncTrackingFunc)
    {
        Task.Run(async () =>
        {
            try
            {
                await asyncTrackingFunc();
            }
            catch (Exception ex)
            {
                // Exceptions from the awaited function land here as well, because awaiting inside
                // the try brings the task's failure back into this block.
                _reportingErrorService.ReportAsync(ex);
            }
        });
    }
}
