namespace Food.Definitions.Enums;

/// <summary>
/// Kind of a toast notification.
/// </summary>
public enum ToastTypeEnum
{
    Info,
    Success,
    Warning,
    Error,
}
