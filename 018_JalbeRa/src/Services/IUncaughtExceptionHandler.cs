/*
 * Gives handler signatures for AppDomain.UnhandledException and
 * TaskScheduler.UnobservedTaskException, so an implementation can subscribe to both directly.
 */
using System;
using System.Threading.Tasks;

namespace JalbeRa.Services {
    public interface IUncaughtExceptionHandler {
        void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e);
        void CurrentDomain_UnobservedTaskException(object sender, UnobservedTaskExceptionEventArgs e);
    }
}
