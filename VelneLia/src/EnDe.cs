/*
 * Declares an empty class whose only member is a parameterless constructor.
 */
namespace VelneLia
{
	public class EnDe
	{
		public EnDe()
		{
		}
	}
}
