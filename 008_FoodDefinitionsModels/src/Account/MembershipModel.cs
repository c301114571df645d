/*
 * Holds one immutable snapshot of a membership: field-validation flags and message, the receipt
 * setting, a point balance with two money values, and cards, all set once by the constructor.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Food.Definitions.Models.Account;

public class MembershipModel {
  public MembershipModel(
    Boolean hasInvalidEmail,
    Boolean hasInvalidPostalCode, 
    String invalidFieldMessage,
    Boolean electronicReceiptsEnabled,
    UInt32 dortevikPoints,
    Decimal dortevikPointsRedeemableWorth,
    Decimal dortevikPointsTotalWorth,
    IEnumerable<CardModel> cards
  ) {
    this.HasInvalidEmail = hasInvalidEmail;
    this.HasInvalidPostalCode = hasInvalidPostalCode;
    this.InvalidFieldMessage = invalidFieldMessage;
    this.ElectronicReceiptsEnabled = electronicReceiptsEnabled;
    this.DortevikPoints = dortevikPoints;
    this.DortevikPointsRedeemableWorth = dortevikPointsRedeemableWorth;
    this.DortevikPointsTotalWorth = dortevikPointsTotalWorth;
    // ToList copies the sequence, so later changes to the caller's collection don't reach Cards; a
    // null argument becomes an empty list, so Cards is never null.
    this.Cards = cards?.ToList() ?? new List<CardModel>(0);
  }

  public Boolean HasInvalidEmail { get; }
  public Boolean HasInvalidPostalCode { get; }
  public String InvalidFieldMessage { get; }
  public Boolean ElectronicReceiptsEnabled { get; }
  /// <summary>
  /// Unsigned, so a negative balance can't be stored here.
  /// </summary>
  public UInt32 DortevikPoints { get; }
  /// <summary>
  /// Kept separate from DortevikPointsRedeemableWorth; the shown code checks no ordering between the
  /// two.
  /// </summary>
  public Decimal DortevikPointsTotalWorth { get; }
  public Decimal DortevikPointsRedeemableWorth { get; }
  public IReadOnlyList<CardModel> Cards { get; }
}
