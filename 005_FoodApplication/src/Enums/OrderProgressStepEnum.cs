
/*
 * Gives order progress steps explicit values, from Unknown at 0 to Delivered at 5.
 */
namespace Food.Application.Enums;

public enum OrderProgressStepEnum
{
    Unknown = 0,
    Scheduled = 1,
    InProgress = 2,
    Ready = 3,
    InDelivery = 4,
    Delivered = 5
}
