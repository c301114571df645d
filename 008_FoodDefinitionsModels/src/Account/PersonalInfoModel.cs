/*
 * Carries only a birth year, stored as given with no range check.
 */
using Food.Definitions.Enums;
using System;

namespace Food.Definitions.Models.Account;

public class PersonalInfoModel {
  public PersonalInfoModel(Int32 birthYear) {
    this.BirthYear = birthYear;
  }

  public Int32 BirthYear { get; }
}
