
/*
 * Numbers three card-linking steps from 0 in declared order: card number, postal code, profile.
 */
namespace Food.Application.Enums;

public enum AddDortevikCardStepEnum
{
    EnterCardNumber,

    EnterPostalCode,

    CompleteProfile
}
