/*
 * Mutable state for one offers tutorial step: the MAUI Point of the target element, the step
 * value, and three boolean flags that callers set.
 */
using Microsoft.Maui.Graphics;
using Food.Definitions.Enums;

namespace Food.Definitions.Models.Tutorials
{
    public class OffersTutorialModel
    {
        public Point ElementLocation { get; set; }
        public OffersTutorialStepEnum TutorialStepEnum { get; set; }
        public bool IsValroliaStep { get; set; }
        public bool IsSyveLinStep { get; set; }
        public bool IsBranoZoStep { get; set; }
    }
}
