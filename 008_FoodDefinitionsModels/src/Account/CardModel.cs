/*
 * Read-only record of a card: its number, optional creation date, status and type strings, and a
 * legacy flag.
 */
using System;

namespace Food.Definitions.Models.Account
{
    public class CardModel
    {

        /// <summary>
        /// isLegacy defaults to false, so callers can omit it; a null creationDate is stored as
        /// given.
        /// </summary>
        public CardModel(string number, DateTime? creationDate, string status, string type, bool isLegacy = false)
        {
            Number = number;
            CreationDate = creationDate;
            Status = status;
            Type = type;
            IsLegacy = isLegacy;
        }

        public string Number { get; }
        public DateTime? CreationDate { get; }
        public string Status { get; }
        public string Type { get; }
        public bool IsLegacy { get; }
    }
}
