/*
 * Rounds a TimeSpan toward zero to a multiple of the step; a zero step returns it unchanged.
 */
using System;

namespace Extensions {

public static class TimeSpanExtensions {

public static TimeSpan Truncate(this TimeSpan time, TimeSpan tmSpan) {
	if (tmSpan==TimeSpan.Zero)
		return time;
	return new TimeSpan(time.Ticks - (time.Ticks % tmSpan.Ticks));
}

}

} // namespace
