/*
 * Checks what each brand's services injection registers in DependencyService. That covers the
 * store type and text-resource suffix, one events object serving both events contracts, and
 * environments the debug page can switch. It also covers feature-toggle defaults and changes that
 * the environment service reads. Every test injects a brand first because every lookup reads
 * whatever that injection registered.
 */
using Food.Definitions.Enums;
using Food.Services.AppConfigs;
using Food.Services.EnvironmentConfigs;
using Food.Services.Events;
using JalbeRa.Definitions.Services;
using JalbeRa.Services;
using Microsoft.Maui.Controls;
using Xunit;

namespace Food.Tests.Resources;

/// <summary>
/// What each brand's DependencyInjection sets up: its store, its environments (and the debug
/// page's switch between them) and the feature toggles.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class BrandServicesTests
{
    /// <summary>
    /// The three brands, fed to the environment-switch theory.
    /// </summary>
    public static TheoryData<string> Brands => new() { "Valrolia", "BranoZo", "SyveLin" };

    private static void Inject(string brand)
    {
        switch (brand)
        {
            case "Valrolia": Food.Services.Valrolia.DependencyInjection.Inject(); break;
            case "BranoZo": Food.Services.BranoZo.DependencyInjection.Inject(); break;
            case "SyveLin": Food.Services.SyveLin.DependencyInjection.Inject(); break;
        }
    }

    /// <summary>
    /// Read again on every access, so it returns the environment service as it is registered at
    /// that moment.
    /// </summary>
    private static IEnvironmentConfigsService Environment_ => DependencyService.Get<IEnvironmentConfigsService>();

    [Theory]
    [InlineData("Valrolia", FoodStoreEnum.Valrolia, "")]
    [InlineData("BranoZo", FoodStoreEnum.BranoZo, "_BranoZo")]
    [InlineData("SyveLin", FoodStoreEnum.SyveLin, "_SyveLin")]
    public void EachBrand_RegistersItsStoreAndOneEventsServiceForBothContracts(string brand, FoodStoreEnum store, string suffix)
    {
        Inject(brand);

        var appConfigs = DependencyService.Get<IAppConfigsService>();
        Assert.Equal(store, appConfigs.StoreType);
        // Valrolia's text resources take no suffix, while the other brands append their own name.
        Assert.Equal(suffix, appConfigs.TextResourcePathSuffix);
        // One instance must answer both contracts.
        Assert.Same(DependencyService.Get<IEventsService>(), DependencyService.Get<IJalbeRaEventsService>());
        // Each brand starts on Prod.
        Assert.Equal("Prod", Environment_.Environment);
    }

    [Theory]
    [MemberData(nameof(Brands))]
    public void TheDebugPage_SwitchesBetweenTheBrandsEnvironments(string brand)
    {
        Inject(brand);
        var picker = DependencyService.Get<IEnvironmentConfigsInjectionService>();
        var prod = Environment_.DataServerBaseUrl;

        // Each brand offers Prod and PPR1, in that order.
        Assert.Equal(new[] { "Prod", "PPR1" }, picker.GetSupportedEnvironments());
        picker.InjectEnvironmentConfigs("PPR1");
        Assert.Equal("PPR1", Environment_.Environment);
        // Switching to PPR1 changes the data server address.
        Assert.NotEqual(prod, Environment_.DataServerBaseUrl);

        picker.InjectEnvironmentConfigs("Prod");
        // Switching back restores Prod's address.
        Assert.Equal(prod, Environment_.DataServerBaseUrl);
    }

    /// <summary>
    /// The environment's switches read the toggles under their own names, so a default set in the
    /// toggles is what the app sees.
    /// </summary>
    [Theory]
    [InlineData("Valrolia", true, false)]
    [InlineData("BranoZo", false, true)]
    [InlineData("SyveLin", true, false)]
    public void FeatureToggleDefaults_ReachTheEnvironmentSwitches(string brand, bool ecomm, bool airMilesOff)
    {
        Inject(brand);

        // Ecommerce is on by default for Valrolia and SyveLin. Air miles are switched off only for
        // BranoZo.
        Assert.Equal(ecomm, Environment_.EnableEcomm);
        Assert.Equal(airMilesOff, Environment_.DisableAirMiles);
        Assert.True(Environment_.EnableAds);
        Assert.True(Environment_.EnableBiometry);
        Assert.True(Environment_.EnableMaintenance);
    }

    [Fact]
    public void AToggleChange_ReachesTheEnvironment_AndAnUnknownToggleStaysOff()
    {
        Inject("BranoZo");
        var toggles = DependencyService.Get<IFeatureTogglesService>();

        // BranoZo's ecommerce default is off, so turning it on shows the change reaching the
        // environment.
        toggles.SetFeatureToggleValue("EnableEcomm", true);
        toggles.SetFeatureToggleValue("NoSuchFeature", true);

        Assert.True(Environment_.EnableEcomm);
        // A toggle name the service does not know reads as not activated, even after being set to
        // true.
        Assert.False(toggles.IsFeatureActivated("NoSuchFeature"));
    }
}
