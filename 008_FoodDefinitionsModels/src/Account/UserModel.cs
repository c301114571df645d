/*
 * Mutable holder of a signed-in user's token, store context, card and identity; every property
 * except AuthenticationType is nullable and starts out null.
 */
using Food.Definitions.Enums;
using System;

namespace Food.Definitions.Models.Account;

public class UserModel {
  public String? AccessToken { get; set; }
  public Int64? PreferredStoreId { get; set; }
  public Int64? ContextStoreId { get; set; }
  public String? PrimaryCardNumber { get; set; }
  public LoyaltyProgramEnum? LoyaltyProgram { get; set; }

  public String? Id { get; set; }
  public String? FirstName { get; set; }
  public String? LastName { get; set; }
  public AuthenticationType AuthenticationType { get; set; }
}
