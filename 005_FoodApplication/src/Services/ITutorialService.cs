/*
 * An async check of whether the tutorial is active, plus a synchronous marker that it is done.
 */
namespace Food.Application.Services;

public interface ITutorialService
{
    Task<bool> VerifyIfTutorialIsActive();

    void SetTutorialDone();
}
