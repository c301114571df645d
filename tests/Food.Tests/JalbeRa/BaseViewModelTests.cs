/*
 * Checks that each RaisePropertyChanged overload of the view model base raises PropertyChanged
 * once, in call order, with the name it selects.
 */
using JalbeRa.ViewModels;
using Xunit;

namespace Food.Tests.JalbeRa;

public class BaseViewModelTests
{
    private class StatusViewModel : BaseViewModel
    {
        public int Status { get; set; }

        public void RaiseEachWay()
        {
            RaisePropertyChanged(x => x.Status);
            RaisePropertyChanged<StatusViewModel>(x => x.Status);
            RaisePropertyChanged(nameof(Status));
            // With no argument, the name comes from the calling member, here RaiseEachWay, not
            // from a property.
            RaisePropertyChanged();
        }
    }

    [Fact]
    public void EverySelectorFormRaisesThePropertyItNames()
    {
        var viewModel = new StatusViewModel();
        var raised = new List<string?>();
        viewModel.PropertyChanged += (_, e) => raised.Add(e.PropertyName);

        viewModel.RaiseEachWay();

        Assert.Equal(new[] { "Status", "Status", "Status", "RaiseEachWay" }, raised);
    }
}
