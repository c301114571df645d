namespace JalbeRa.Definitions.Enums
{
    /// <summary>
    /// System is 0 and means follow the device language setting.
    /// </summary>
    public enum LanguageEnum
    {
        System,
        English,
        French,
        /// <summary>
        /// No language chosen (settings unloaded); the device's language applies, as for System.
        /// </summary>
        Invalid,

        // The names the app reads the same languages under.
        Auto = System,
        En = English,
        en = English,
        Anglophone = English,
        FR = French,
        fr = French
    }
}
