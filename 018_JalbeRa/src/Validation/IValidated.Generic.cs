/*
 * Adds typed feedback to IValidated: every item plus Error, Warning and Success subsets, covariant
 * in T so it can be read through a base type.
 */
using JalbeRa.Validation.Feedback;
using System.Collections.Generic;

namespace JalbeRa.Validation {
    public interface IValidated<out T> : IValidated {
        IEnumerable<IValidationFeedback<T>> ValidationFeedback { get; }
        IEnumerable<IValidationFeedback<T>> Errors { get; }
        IEnumerable<IValidationFeedback<T>> Warnings { get; }
        IEnumerable<IValidationFeedback<T>> Successes { get; }
    }
}
