namespace Food.Definitions.Enums;

/// <summary>
/// Next step of linking a loyalty card after it has been validated.
/// </summary>
public enum CardValidationStepEnum
{
    None,
    Validate,
    Address,
    AccountAddressCheck,
    PersonalInfo,
    Link,
}
