/*
 * Grabs the screen, or a rectangle of it, into a bitmap through Graphics.CopyFromScreen (in place
 * of the Windows GDI32/USER32 calls).
 */
using System.Drawing;
using System.Windows.Forms;

namespace CaptureScreen
{
	public static class CaptureScreen
	{
		public static Bitmap GetScreenRegion(int x, int y, int width, int height)
		{
			Bitmap bmp = new Bitmap(width, height);
			using (Graphics g = Graphics.FromImage(bmp))
				g.CopyFromScreen(x, y, 0, 0, new Size(width, height));
			return bmp;
		}
	}
}
