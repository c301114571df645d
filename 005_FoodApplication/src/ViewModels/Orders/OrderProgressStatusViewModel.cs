/*
 * Pairs an order progress step with a flag telling whether the order has moved past it; both are
 * plain properties without change notification.
 */
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Orders;

public class OrderProgressStatusViewModel(Enums.OrderProgressStepEnum id, bool isActive) : BaseViewModel
{
    private Enums.OrderProgressStepEnum id = id;
    private bool isActive = isActive;

    public Enums.OrderProgressStepEnum Id
    {
        get => id;
        set => id = value;
    }

    public bool IsActive
    {
        get => isActive;
        set => isActive = value;
    }
}
