/*
 * Empty abstract base between NLog's LayoutRenderer and this library's renderers.
 */
using NLog.LayoutRenderers;
using NLog;

namespace Milerel.Logging
{
	public abstract class MilerelLayoutRenderer : LayoutRenderer
	{
	}
}
