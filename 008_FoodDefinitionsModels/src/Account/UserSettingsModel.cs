/*
 * Mutable pair linking a user id to a chosen language.
 */
using System;
using JalbeRa.Definitions.Enums;

namespace Food.Definitions.Models.Account;

public class UserSettingsModel {
  public Guid UserId { get; set; }
  public LanguageEnum Language { get; set; }
}
