/*
 * A content view that records where it sits on screen as an offers tutorial entry. The first time
 * it gets a positive size, it takes its absolute offset and its bindable step settings, builds an
 * OffersTutorialModel from them and adds it to the shared tutorial cache. SetTutorialCoords builds
 * the same model for any given view but passes it to the events service instead. Both paths run
 * inside the exception-handling service.
 */
namespace Food.Components;

using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Tutorials;
using Food.Services.Events;
using Microsoft.Maui.Graphics;
using JalbeRa;
using JalbeRa.Extensions;

public class OffersTutorialLocation : ContentView
{
    /// <summary>
    /// These services are fetched from DependencyService on every access rather than being kept in
    /// a field.
    /// </summary>
    protected static IEventsService _eventService => DependencyService.Get<IEventsService>();
    protected static Food.Application.Caches.ITutorialCache _tutorialCache => DependencyService.Get<ITutorialCache>();

    private static JalbeRa.Services.IExceptionHandlingService _exceptionHandling => DependencyService.Get<JalbeRa.Services.IExceptionHandlingService>();


    public OffersTutorialLocation() { }

    /// <summary>
    /// Set once the view has added itself, so a later resize adds no second cache entry for this
    /// instance.
    /// </summary>
    bool _isApparent;
    protected override void OnSizeAllocated(double width, double height)
    {
        base.OnSizeAllocated(width, height);

        _exceptionHandling.Handle(() =>
        {
            // Sizes of zero or less are ignored, so the position is read only once the view has
            // real dimensions.
            if (width > 0 && height > 0 && !_isApparent)
            {
                _isApparent = true;
                AddTutorial(this);
            }
        });
    }

    public OffersTutorialStepEnum Step
    {
        get => (OffersTutorialStepEnum)GetValue(StepProperty);
        set => SetValue(StepProperty, value);
    }

    public bool IsValroliaStep
    {
        get => (bool)GetValue(IsValroliaStepProperty);
        set => SetValue(IsValroliaStepProperty, value);
    }

    public bool IsSyveLinStep
    {
        get => (bool)GetValue(IsSyveLinStepProperty);
        set => SetValue(IsSyveLinStepProperty, value);
    }

    public bool IsBranoZoStep
    {
        get => (bool)GetValue(IsBranoZoStepProperty);
        set => SetValue(IsBranoZoStepProperty, value);
    }

    /// <summary>
    /// Uses the position of the given view but the step and flag values of this control.
    /// </summary>
    public void SetTutorialCoords(VisualElement view)
    {
        _exceptionHandling.Handle(() =>
        {
            var xPos = view.GetAbsoluteOffset();

            _eventService.CheckOffersTutorialsReady(new OffersTutorialModel
            {
                ElementLocation = new Point(xPos.X, xPos.Y),
                TutorialStepEnum = Step,
                IsValroliaStep = IsValroliaStep,
                IsSyveLinStep = IsSyveLinStep,
                IsBranoZoStep = IsBranoZoStep
            });
        });
    }

    public void AddTutorial(VisualElement view)
    {
        _exceptionHandling.Handle(() =>
        {
            var xPos = view.GetAbsoluteOffset();

            // Creates the list if the cache has none; entries are only appended, and duplicates
            // are not removed.
            _tutorialCache.Tutorials ??= new();
            _tutorialCache.Tutorials.Add(new OffersTutorialModel
            {
                ElementLocation = new Point(xPos.X, xPos.Y),
                TutorialStepEnum = Step,
                IsValroliaStep = IsValroliaStep,
                IsSyveLinStep = IsSyveLinStep,
                IsBranoZoStep = IsBranoZoStep
            });
        });
    }

    /// <summary>
    /// Step defaults to Unknown and each flag to false; all four bind one way.
    /// </summary>
    public static readonly BindableProperty StepProperty =
        BindableProperty.Create(nameof(Step), typeof(OffersTutorialStepEnum), typeof(OffersTutorialLocation), OffersTutorialStepEnum.Unknown, BindingMode.OneWay);

    public static readonly BindableProperty IsValroliaStepProperty =
        BindableProperty.Create(nameof(IsValroliaStep), typeof(bool), typeof(OffersTutorialLocation), false, BindingMode.OneWay);

    public static readonly BindableProperty IsSyveLinStepProperty =
        BindableProperty.Create(nameof(IsSyveLinStep), typeof(bool), typeof(OffersTutorialLocation), false, BindingMode.OneWay);

    public static readonly BindableProperty IsBranoZoStepProperty =
        BindableProperty.Create(nameof(IsBranoZoStep), typeof(bool), typeof(OffersTutorialLocation), false, BindingMode.OneWay);
}
