using System;

namespace Extensions {

public static class DateTimeExtensions {

/// <summary>
/// Rounds down to a whole multiple of tmSpan counted from tick zero, e.g. 10:47 with 15 minutes
/// gives 10:45; a zero step returns the input unchanged.
/// </summary>
public static DateTime Truncate(this DateTime dateTime, TimeSpan tmSpan) {
	if (tmSpan==TimeSpan.Zero)
		return dateTime;
	return dateTime.AddTicks(-(dateTime.Ticks % tmSpan.Ticks));
}

/// Adds the specified number of hours to this instance, gives DateTime.MaxValue if the value is outside range
public static DateTime AddHoursSafe(this DateTime d, double hours) {
	// Compares against the room left before MaxValue, so AddHours never throws for large positive
	// hours.
	if ((DateTime.MaxValue - d).TotalHours >= hours)
		return d.AddHours(hours);
	return DateTime.MaxValue;
}

/// Adds the specified number of days to this instance, gives DateTime.MaxValue if the value is outside range
public static DateTime AddDaysSafe(this DateTime d, double days) {
	// Same headroom check as for hours, measured in days.
	if ((DateTime.MaxValue - d).TotalDays >= days)
		return d.AddDays(days);
	return DateTime.MaxValue;
}
/// Adds the specified number of months to this instance, gives DateTime.MaxValue if the value is outside range
public static DateTime AddMonthsSafe(this DateTime d, int months) {
	if (months<0)
		throw new ArgumentException("The value cannot be below zero!", "months");

	// Stepping back from MaxValue by months avoids overflowing d.AddMonths; negative months are
	// rejected above.
	if (DateTime.MaxValue.AddMonths(-months) >= d)
		return d.AddMonths(months);
	return DateTime.MaxValue;
}

}

} // namespace
