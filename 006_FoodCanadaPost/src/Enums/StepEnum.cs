/*
 * Next step a suggestion leads to; Error is the default and fallback.
 */
namespace Food.CanadaPost.Enums;

public enum StepEnum
{
    Error,
    Find,
    Retrieve
}
