/*
 * Declares DisableAutoScaling, the single operation for turning off font auto-scaling.
 */
namespace JalbeRa.Services;

public interface IFontAutoScalingService
{
    void DisableAutoScaling();
}
