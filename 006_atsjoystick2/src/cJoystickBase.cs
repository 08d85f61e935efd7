using System;
using System.Windows.Forms;

namespace atsjoystick2
{
	/// <summary>Base class for joysticks.</summary>
	public abstract class cJoystickBase
	{
		/// <summary>Defines a method receiving joystick position to pass next.</summary>
		/// <param name="pan">Left or right. -steps ... 0 ... +steps.</param>
		/// <param name="tilt">Top or bottom. -steps ... 0 ... +steps</param>
		public delegate void JoyPanTiltDelegate(int pan, int tilt);

		/// <summary>Defines a method receiving zoom position to pass next.</summary>
		/// <param name="zoom">Zoom in or out. -steps ... 0 ... + steps.</param>
		public delegate void JoyZoomDelegate(int zoom);

		/// <summary>Defines a method receiving joystick button status to pass.next.</summary>
		/// <param name="button">Button number. 0 ... number of buttons - 1.</param>
		/// <param name="pressed">True if button is pressed. False otherwise.</param>
		public delegate void JoyButtonDelegate(int button, bool pressed);

		/// <summary>Open device.</summary>
		/// <param name="form">Form to use.</param>
		/// <param name="joypantilt">Mouse position passed.</param>
		/// <param name="joyzoom">Zoom position passed.</param>
		/// <param name="joybutton">Button position passed.</param>
		/// <param name="deadzone">Dead zone.</param>
		/// <param name="steps">Directional steps.</param>
		public abstract void Open(Form form, JoyPanTiltDelegate joypantilt, JoyZoomDelegate joyzoom, JoyButtonDelegate joybutton, int deadzone, int steps);

		/// <summary>Updates sensitivity.</summary>
		/// <param name="steps">New directional steps.</param>
		public abstract void UpdateSensitivity(int steps);

		/// <summary>Gets joystick description.</summary>
		/// <returns>Joystick descriptor or null if no joystick attached.</returns>
		public abstract cJoystickDescriptor GetJoystickDescription();

		/// <summary>Closes.</summary>
		public abstract void Close();

		/// <summary>Runs control panel.</summary>
		public abstract void RunControlPanel();

		/// <summary>Full range.</summary>
		protected const Int32 FULLRANGE = 10000;

		/// <summary>Saturation.</summary>
		protected const Int32 SATURATION = 200;

		/// <summary>Connect interval.</summary>
		protected const Int32 CONNECTINTERVAL = 15000;
	}
}
