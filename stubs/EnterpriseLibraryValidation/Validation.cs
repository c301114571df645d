// Stand-in for the Enterprise Library Validation Application Block (not served by any registry): the
// self-validation the Food Management entities use. Validation.Validate runs the methods marked SelfValidation
// of a class marked HasSelfValidation and gathers what they add to ValidationResults.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.ExceptionServices;
using Microsoft.Practices.EnterpriseLibrary.Validation.Validators;

namespace Microsoft.Practices.EnterpriseLibrary.Validation
{
    /// <summary>One failed rule: its message, the object and member it concerns.</summary>
    public class ValidationResult
    {
        public ValidationResult(string message, object target, string key, string tag, object validator)
        {
            Message = message;
            Target = target;
            Key = key;
            Tag = tag;
        }

        public string Message { get; }
        public object Target { get; }
        public string Key { get; }
        public string Tag { get; }
    }

    public class ValidationResults : IEnumerable<ValidationResult>
    {
        private readonly List<ValidationResult> _results = new List<ValidationResult>();

        public void AddResult(ValidationResult result)
        {
            _results.Add(result);
        }

        public bool IsValid => _results.Count == 0;

        public IEnumerator<ValidationResult> GetEnumerator() => _results.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public static class Validation
    {
        public static ValidationResults Validate<T>(T target)
        {
            var results = new ValidationResults();
            if (target == null)
            {
                return results;
            }
            Type type = target.GetType();
            if (!type.IsDefined(typeof(HasSelfValidationAttribute), true))
            {
                return results;
            }
            const BindingFlags flags = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;
            foreach (MethodInfo method in type.GetMethods(flags))
            {
                ParameterInfo[] parameters = method.GetParameters();
                if (!method.IsDefined(typeof(SelfValidationAttribute), true) || parameters.Length != 1
                    || parameters[0].ParameterType != typeof(ValidationResults))
                {
                    continue;
                }
                try
                {
                    method.Invoke(target, new object[] { results });
                }
                catch (TargetInvocationException ex) when (ex.InnerException != null)
                {
                    ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
                }
            }
            return results;
        }
    }
}

namespace Microsoft.Practices.EnterpriseLibrary.Validation.Validators
{
    /// <summary>The class has methods marked SelfValidation that Validation.Validate runs.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class HasSelfValidationAttribute : Attribute
    {
    }

    /// <summary>A Sub (results As ValidationResults) run by Validation.Validate.</summary>
    [AttributeUsage(AttributeTargets.Method)]
    public sealed class SelfValidationAttribute : Attribute
    {
    }
}
