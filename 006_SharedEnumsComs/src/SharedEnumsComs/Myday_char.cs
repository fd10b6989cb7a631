/*
 * Seven day codes as sbyte, from sun at 0 through sat at 6.
 */
namespace SharedEnumsComs;

public enum Myday_char : sbyte
{
	sun = 0,
	mon = 1,
	tue = 2,
	wed = 3,
	thu = 4,
	fri = 5,
	sat = 6,
}
