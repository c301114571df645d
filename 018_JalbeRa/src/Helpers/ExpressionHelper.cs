/*
 * Reads the name of the member that a lambda accesses, stepping through one unary node such as a
 * conversion first.
 */
using System;

namespace JalbeRa.Helpers;

public static class ExpressionHelper
{
    public static string GetPropertyName<T>(this System.Linq.Expressions.Expression<Func<T>> e)
    {
        // A conversion to the declared return type wraps the member access in a unary node, so its
        // Operand is checked.
        var body = e.Body as System.Linq.Expressions.UnaryExpression;

        var member = (body != null
            ? body.Operand as System.Linq.Expressions.MemberExpression
            : e.Body as System.Linq.Expressions.MemberExpression);

        // Any body that is not a plain member access, such as a method call or a constant, gives
        // an empty string.
        if (member == null)
        {
            return string.Empty;
        }

        var propertyName = member.Member.Name;

        return propertyName;
    }

    public static string GetPropertyName<T, T2>(this System.Linq.Expressions.Expression<Func<T, T2>> e)
    {
        var body = e.Body as System.Linq.Expressions.UnaryExpression;

        var member = (body != null
            ? body.Operand as System.Linq.Expressions.MemberExpression
            : e.Body as System.Linq.Expressions.MemberExpression);

        if (member == null)
        {
            return string.Empty;
        }

        var propertyName = member.Member.Name;

        return propertyName;
    }
}
