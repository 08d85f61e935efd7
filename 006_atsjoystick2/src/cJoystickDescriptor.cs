using System;

namespace atsjoystick2
{
	/// <summary>Joystick capability descriptor.</summary>
	public class cJoystickDescriptor
	{
		/// <summary>Maximum number of buttons.</summary>
		public const Int32 MAXBUTTONS = 20;

		/// <summary>Joystick product name.</summary>
		public String productname;

		/// <summary>Device path.</summary>
		public String portname;

		/// <summary>X axis available.</summary>
		public Boolean xaxis;

		/// <summary>Y axis availabe.</summary>
		public Boolean yaxis;

		/// <summary>Z axis availalbe.</summary>
		public Boolean zaxis;

		/// <summary>Number of buttons.</summary>
		public Int32 numberbuttons;

		/// <summary>Button availability.</summary>
		public Boolean[] buttons = new Boolean[MAXBUTTONS];
	}
}
