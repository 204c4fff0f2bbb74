namespace Extensions {
public static class StringExtensions {

/// join strings with " - " string, return me if s is null or empty
public static string JoinWith(this string me, string s) {
	// A null or empty s adds no dash; me is returned as it is.
	if (string.IsNullOrEmpty(s))
		return me;
	return me + " - " + s;
}

}

} // namespace
