/*
 * Finds the name of an element by reflecting over the instance reference fields declared on its
 * runtime type.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Microsoft.Maui.Controls;

namespace JalbeRa.Helpers;

public static class NameHelper
{
    public static string NameOfElement(this Element element)
    {
        try
        {
            // Compares by reference. With no match, the default pair's Key is null, and any
            // reflection failure also returns null.
            var key = NamedElements(element)
                .FirstOrDefault(x => x.Value == element)
                .Key;

            return key;
        }
        
        catch (Exception e)
        {
            return null;
        }
    }

    /// <summary>
    /// DeclaredFields covers only the runtime type, not its base classes; value-type fields and
    /// null fields are dropped.
    /// </summary>
    public static IEnumerable<KeyValuePair<string, object>> NamedElements(this Element source) => source
        .GetType()
        .GetTypeInfo()
        .DeclaredFields
        .Where(field => !field.IsStatic)
        .Where(field => !field.FieldType.GetTypeInfo().IsValueType)
        .Select(field => new { field.Name, Value = field.GetValue(source) })
        .Where(a => a.Value != null)
        .Select(a => new KeyValuePair<string, object>(a.Name, a.Value));
}
