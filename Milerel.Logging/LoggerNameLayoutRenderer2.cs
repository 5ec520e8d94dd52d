/*
 * Writes an NLog event's logger name under the layout name logger2, either as the part after the
 * last dot or fitted to FixedLength by padding, cutting or shortening the front of a dotted name.
 * ShortName wins over FixedLength, and with neither set the full name is written unchanged.
 */
using NLog;
using NLog.LayoutRenderers;
using System.ComponentModel;
using System.Text;

namespace Milerel.Logging
{
	[LayoutRenderer("logger2")]
	public class LoggerNameLayoutRenderer2 : MilerelLayoutRenderer
	{
		[DefaultValue( false )]
		public bool ShortName
		{
			get ; set ;
		}

		[DefaultValue( 0 )]
		public short FixedLength
		{
			get ; set ;
		}

		protected override void Append(StringBuilder builder, LogEventInfo logEvent)
		{
			int lastDot = logEvent.LoggerName.LastIndexOf( '.' );
			if ( this.ShortName )
			{
				if ( lastDot < 0 )
				{
					builder.Append( logEvent.LoggerName );
				}
				else
				{
					builder.Append( GetShortClassName( logEvent, lastDot ) );
				}
			}
			else if ( this.FixedLength > 0 )
			{
				if ( logEvent.LoggerName.Length < this.FixedLength )
				{
					builder.Append( logEvent.LoggerName.PadRight( this.FixedLength, ' ' ) );
					return;
				}
				else if ( lastDot < 0 )
				{
					if ( logEvent.LoggerName.Length > this.FixedLength )
					{
						builder.Append( logEvent.LoggerName.Substring( 0, this.FixedLength ) );
					}
					else
					{
						builder.Append( logEvent.LoggerName.PadRight( this.FixedLength, ' ' ) );
					}
				}
				else
				{
					// For example, "Milerel.Logging.Logger" with FixedLength 12 appends "Logger",
					// leaves 6, inserts "...", and then inserts "Mil", giving "Mil...Logger".
					int start = builder.Length;
					builder.Append( GetShortClassName( logEvent, lastDot ) );
					// Measured against this renderer's own output only, so text already in the
					// builder does not reduce the room left.
					int remainingLength = this.FixedLength - ( builder.Length - start );
					// A class name longer than FixedLength is kept whole, so the output is then
					// wider than FixedLength.
					if ( remainingLength < 0 ) return;
					// With three or fewer characters left, no ellipsis is added and the prefix
					// joins the class name directly.
					if ( remainingLength > 3 )
					{
						builder.Insert( start, "..." );
						remainingLength -= 3;
					}
					// Inserted at the start of this renderer's output, so the prefix lands before the ellipsis.
					builder.Insert( start, logEvent.LoggerName.Substring( 0, remainingLength ) );
				}
			}
			else
			{
				builder.Append( logEvent.LoggerName );
			}
		}

		private static string GetShortClassName( LogEventInfo logEvent, int lastDot )
		{
			return logEvent.LoggerName.Substring( lastDot + 1 );
		}
	}
}
