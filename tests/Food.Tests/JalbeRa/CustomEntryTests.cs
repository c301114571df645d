/*
 * Checks both mask kinds. A slot mask lays typed characters into its X positions with the literals
 * between them and drops the overflow. A regex mask restores the previous text when a change stops
 * matching.
 */
using JalbeRa.Controls;
using Xunit;

namespace Food.Tests.JalbeRa;

public class CustomEntryTests
{
    [Fact]
    public void AMaskLaysTheTypedCharactersIntoItsSlots()
    {
        var entry = new CustomEntry { MaskType = CustomEntry.MaskTypeEnum.Mask, Mask = "(XXX) XXX-XXXX" };

        entry.Text = "514555";
        // Six digits fill the first two groups; the mask stops after the last filled slot, so no
        // trailing "-" is added.
        Assert.Equal("(514) 555", entry.Text);

        entry.Text = "(514) 555-01999";
        Assert.Equal("(514) 555-0199", entry.Text);
    }

    [Fact]
    public void ARegexMaskUndoesAChangeThatStopsMatching()
    {
        var entry = new CustomEntry { MaskType = CustomEntry.MaskTypeEnum.Regex, Mask = "^[a-zA-Z]+$" };

        entry.Text = "abc";
        entry.Text = "abc1";

        Assert.Equal("abc", entry.Text);
    }
}
