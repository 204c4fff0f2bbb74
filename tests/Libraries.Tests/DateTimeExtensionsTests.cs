/*
 * Checks two date helpers: AddMonthsSafe clamps to month ends and to the top of the DateTime range
 * and rejects negative counts, while Truncate floors a time to a step.
 */
using System;
using Extensions;
using Xunit;

public class DateTimeExtensionsTests
{
    [Fact]
    public void AddMonthsSafe_StopsAtMaxValueAndRefusesNegativeCounts()
    {
        Assert.Equal(new DateTime(2024, 2, 29), new DateTime(2024, 1, 31).AddMonthsSafe(1));
        // 15 Nov 9999 plus two months would pass year 9999, so the expected result is
        // DateTime.MaxValue rather than an exception.
        Assert.Equal(DateTime.MaxValue, new DateTime(9999, 11, 15).AddMonthsSafe(2));
        Assert.Throws<ArgumentException>(() => new DateTime(2024, 1, 1).AddMonthsSafe(-1));
    }

    [Fact]
    public void Truncate_RoundsDownToTheStepAndKeepsTheValueForAZeroStep()
    {
        var d = new DateTime(2024, 5, 1, 10, 47, 12);
        // 10:47:12 floored to a 15-minute step gives 10:45:00, the last multiple of the step that
        // is not after it.
        Assert.Equal(new DateTime(2024, 5, 1, 10, 45, 0), d.Truncate(TimeSpan.FromMinutes(15)));
        Assert.Equal(d, d.Truncate(TimeSpan.Zero));
    }
}
