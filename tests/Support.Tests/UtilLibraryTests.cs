/*
 * Checks UtilLibrary's id counter and its unit multiplier.
 */
using Support;
using Xunit;

public class UtilLibraryTests
{
    [Fact]
    public void NewIdHandsOutIncreasingIds()
    {
        int first = UtilLibrary.NewId();
        Assert.True(first >= 1);
        // Consecutive calls differ by one; the first id may be above 1 because other code can draw
        // ids earlier.
        Assert.Equal(first + 1, UtilLibrary.NewId());
    }

    [Fact]
    public void ConvertFromToUnitsGivesTheMultiplier()
    {
        // Feet to inches is 12, so 3 feet gives 36, and the capitalised Feet is accepted.
        Assert.Equal(36.0, 3 * UtilLibrary.ConvertFromToUnits("Feet", "inches"), 9);
        // Unknown or null units give a multiplier of 1.
        Assert.Equal(1.0, UtilLibrary.ConvertFromToUnits("furlongs", "inches"));
        Assert.Equal(1.0, UtilLibrary.ConvertFromToUnits(null, "feet"));
    }
}
