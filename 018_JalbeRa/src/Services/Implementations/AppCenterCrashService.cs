/*
 * Sends handled exceptions to App Center Crashes, but only while Crashes is enabled. Any failure
 * during reporting is caught and dropped, so these methods never throw back to the caller.
 */
using Microsoft.AppCenter.Crashes;
using System;
using System.Threading.Tasks;

namespace JalbeRa.Services.Implementations
{
    public class AppCenterCrashService : IReportingErrorService
    {
        public async Task ReportAsync(Exception exception)
        {
            try
            {
                if (await Crashes.IsEnabledAsync())
                    Crashes.TrackError(exception);
            }
            catch (Exception) { }
        }

        public async Task ReportWithExtraInfoAsync(Exception exception, string extraInfo)
        {
            try
            {
                // The text is attached as a file named from the exception type and local time,
                // such as "NullReferenceException-<time>-extra-info.txt"; no properties are
                // passed.
                if (await Crashes.IsEnabledAsync())
                    Crashes.TrackError(exception, null, new ErrorAttachmentLog[] {
                        ErrorAttachmentLog.AttachmentWithText(extraInfo, $"{exception.GetType().Name}-{DateTime.Now}-extra-info.txt")
                    });
            }
            catch (Exception) { }
        }
    }
}
