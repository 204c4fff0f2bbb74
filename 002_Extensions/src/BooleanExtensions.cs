/*
 * Returns strue when the boolean is true, otherwise sfalse.
 */
using System;

namespace Extensions {

public static class BooleanExtensions {
	public static string Format(this Boolean me, string strue, string sfalse) {
		return me ? strue : sfalse;
	}
}

} // namespace
