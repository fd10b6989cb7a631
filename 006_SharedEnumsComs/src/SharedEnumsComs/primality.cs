namespace SharedEnumsComs;

/// <summary>
/// The verdict of eSSP's Miller-Rabin test.
/// </summary>
public enum primality
{
	NotPrime,
	Prime,
}
