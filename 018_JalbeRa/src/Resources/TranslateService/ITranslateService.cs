/*
 * Declares a translation contract that sets a LanguageEnum, exposes the matching culture and looks
 * up strings by key, and is itself an IFormatProvider.
 */
using JalbeRa.Definitions.Enums;
using System;
using System.Globalization;

namespace JalbeRa.Resources.TranslateService
{
    public interface ITranslateService : IFormatProvider
    {
        void SetLanguage(LanguageEnum languageEnum);

        LanguageEnum CurrentLanguage { get; }

        CultureInfo Language { get; }
        LanguageEnum LanguageEnum { get; }

        IFormatProvider DateFormatter { get; }

        string GetString(string key, CultureInfo culture = null);
    }
}
