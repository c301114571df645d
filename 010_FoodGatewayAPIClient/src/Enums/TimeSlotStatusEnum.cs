/*
 * The seven states the API reports for a time slot.
 */
namespace Food.Gateway.APIClient.Enums
{
    public enum TimeSlotStatusEnum
    {
        AVAILABLE,
        BOOKED,
        EXPIRED,
        FULL,
        NOT_AVAILABLE,
        NO_TIMESLOT,
        RESERVED
    }
}
