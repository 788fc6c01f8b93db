/*
 * Plain integer pair holding a width cx and height cy.
 */
using System.Security;
namespace CaptureScreen
{
	public struct SIZE
	{
		public int cx;
		public int cy;
	}
}
