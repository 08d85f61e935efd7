using System;
using System.Windows.Forms;
using Microsoft.DirectX.DirectInput;
using SDInput = Microsoft.DirectX.DirectInput;
using System.Threading;

namespace atsjoystick2
{
	/// <summary>Joystick 1.0. Works only with .Net Framework 2.0 or above but lower than 4.0. Uses Managed DirectX library.</summary>
	public class cJoystick1 : cJoystickBase
	{
		/// <summary>Device list.</summary>
		private DeviceList devicelist = null;

		/// <summary>Device.</summary>
		private Device mydevice = null;

		/// <summary>Dead zone.</summary>
		private int deadzone;

		/// <summary>Directional steps.</summary>
		private int steps;

		/// <summary>10000 / (steps * 2 + 1).</summary>
		private int step;

		/// <summary>Automatic connect timer.</summary>
		private System.Threading.Timer connector;

		/// <summary>Reference of form.</summary>
		private Form formref;

		/// <summary>Handle of reference form.</summary>
		private IntPtr formhandle;

		/// <summary>Delegate for mouse.</summary>
		private JoyPanTiltDelegate joypantilt;

		/// <summary>Delegate for zoom.</summary>
		private JoyZoomDelegate joyzoom;

		/// <summary>Delegate for button.</summary>
		private JoyButtonDelegate joybutton;

		/// <summary>Worker thread for asynchronous input.</summary>
		private Thread inputthread;

		/// <summary>Device change handle.</summary>
		private AutoResetEvent devicechangehandle;

		/// <summary>Close signal.</summary>
		private ManualResetEvent closehandle;

		/// <summary>Timer signal.</summary>
		private AutoResetEvent timerhandle;

		/// <summary>Joystick description.</summary>
		private cJoystickDescriptor lastjoystickdescription;

		/// <summary>Array of wait handles.</summary>
		private WaitHandle[] waithandles = new WaitHandle[2];

		/// <summary>Last button states.</summary>
		private Boolean[] lastbuttons = new Boolean[cJoystickDescriptor.MAXBUTTONS];

		/// <summary>Last pan.</summary>
		private int lastx;

		/// <summary>Last tilt.</summary>
		private int lasty;

		/// <summary>Last zoom.</summary>
		private int lastz;

		/// <summary>Construtor.</summary>
		public cJoystick1()
		{
		}

		/// <summary>Open device.</summary>
		/// <param name="form">Form to use.</param>
		/// <param name="joypantilt">Mouse position passed.</param>
		/// <param name="joyzoom">Zoom position passed.</param>
		/// <param name="joybutton">Button position passed.</param>
		/// <param name="deadzone">Dead zone.</param>
		/// <param name="steps">Directional steps.</param>
		public override void Open(Form form, JoyPanTiltDelegate joypantilt, JoyZoomDelegate joyzoom, JoyButtonDelegate joybutton, int deadzone, int steps)
		{
			// Create events.
			devicechangehandle = new AutoResetEvent(false);
			closehandle = new ManualResetEvent(false);
			// This starts signalled so that the first of connectorwork or Close to take it can
			// run. After that they exclude each other.
			timerhandle = new AutoResetEvent(true);

			// Make events array.
			waithandles[0] = closehandle;
			waithandles[1] = devicechangehandle;

			// Store reference and delegates.
			formref = form;
			// The handle is read here, on the calling thread, for later use by opendevice on timer
			// and worker threads.
			formhandle = form.Handle;
			this.joypantilt = joypantilt;
			this.joyzoom = joyzoom;
			this.joybutton = joybutton;

			// Store ranges.
			this.deadzone = deadzone;
			this.steps = steps;
			// One step is 1/(2*steps+1) of the range. For example, steps = 2 gives 2000, so raw 0,
			// 5000 and 10000 map to -2, 0 and 3, and 3 is clamped to 2.
			step = (int)Math.Round((float)FULLRANGE / (steps * 2 + 1));

			// Create input worker thread.
			inputthread = new Thread(inputthreadproc);
			// The worker waits in WaitAny on the close and device-change events, so it may start
			// before any device is open.
			inputthread.Start();

			// Start connector.
			this.connector = new System.Threading.Timer(connectorwork, null, 1000, Timeout.Infinite);
		}

		/// <summary>Updates sensitivity.</summary>
		/// <param name="steps">New directional steps.</param>
		public override void UpdateSensitivity(int steps)
		{
			this.steps = steps;
			this.step = (int)Math.Round((float)FULLRANGE / (steps * 2 + 1));
		}

		/// <summary>Gets joystick description.</summary>
		/// <returns>Joystick descriptor or null if no joystick attached.</returns>
		public override cJoystickDescriptor GetJoystickDescription()
		{
			return (lastjoystickdescription);
		}

		/// <summary>Close device.</summary>
		public override void Close()
		{
			// Cancel connector.
			timerhandle.WaitOne();
			// This runs while timerhandle is held, so a callback already inside opendevice
			// finishes first. Later callbacks see connector as null and skip.
			connector.Change(Timeout.Infinite, Timeout.Infinite);
			connector.Dispose();
			connector = null;
			timerhandle.Set();

			// Close thread.
			if (closehandle != null)
				closehandle.Set();
			// The worker is joined before closedevice so the device is not disposed while it is
			// being read.
			if (inputthread != null)
				inputthread.Join();

			// Close device.
			closedevice();
		}

		/// <summary>Runs Control Panel.</summary>
		public override void RunControlPanel()
		{
			// Check if device ready.
			if (mydevice == null)
				return;

			// Run Control Panel.
			try
			{
				mydevice.RunControlPanel(formref);
			}
			catch
			{
			}
		}

		/// <summary>Open device.</summary>
		/// <returns>0 for success -1 for failure.</returns>
		private int opendevice()
		{
			// Create input range.
			SDInput.InputRange _jr = new SDInput.InputRange(0, 0);

			// Get device list.
			devicelist = Manager.GetDevices(DeviceClass.GameControl, EnumDevicesFlags.AttachedOnly);

			// Open first joystick.
			foreach (DeviceInstance _di in devicelist)
			{
				// Only the first attached game controller is opened.
				mydevice = new Device(_di.InstanceGuid);
				break;
			}

			// If no joystick, return with failure.
			if (mydevice == null)
			{
				// Start connector.
				connector.Change(CONNECTINTERVAL, Timeout.Infinite);
				return (-1);
			}

			// Initialize joystick.
			mydevice.SetDataFormat(SDInput.DeviceDataFormat.Joystick);
			try
			{
				// Background and NonExclusive let input arrive while the form is inactive. If this
				// call fails, opening continues.
				mydevice.SetCooperativeLevel(formhandle, SDInput.CooperativeLevelFlags.Background | SDInput.CooperativeLevelFlags.NonExclusive);
			}
			catch
			{
			}
			// Each state change signals devicechangehandle and wakes inputthreadproc.
			mydevice.SetEventNotification(devicechangehandle);
			mydevice.Properties.AxisModeAbsolute = true;
			_jr.Min = 0;
			_jr.Max = FULLRANGE;
			// The same 0..FULLRANGE range is applied to all axes so the step arithmetic matches.
			mydevice.Properties.SetRange(SDInput.ParameterHow.ByDevice, 0, _jr);
			try
			{
				// The dead zone is in 0..10000 units. A device that refuses it keeps its own
				// value.
				mydevice.Properties.SetDeadZone(SDInput.ParameterHow.ByOffset, 0, deadzone); // X axis
				mydevice.Properties.SetDeadZone(SDInput.ParameterHow.ByOffset, 4, deadzone); // Y axis
				mydevice.Properties.SetDeadZone(SDInput.ParameterHow.ByOffset, 8, deadzone); // Z axis
			}
			catch
			{
			}
			try
			{
				// 10000 - 200 = 9800, so the final 2% of travel reads as full scale.
				mydevice.Properties.SetSaturation(SDInput.ParameterHow.ByOffset, 0, FULLRANGE - SATURATION); // X axis
				mydevice.Properties.SetSaturation(SDInput.ParameterHow.ByOffset, 4, FULLRANGE - SATURATION); // Y axis
				mydevice.Properties.SetSaturation(SDInput.ParameterHow.ByOffset, 8, FULLRANGE - SATURATION); // Z axis
			}
			catch
			{
			}

			// Get description.
			lastjoystickdescription = getjoystickdescriptioncore();
			if (lastjoystickdescription == null)
			{
				// Restore and close device.
				try
				{
					mydevice.SetEventNotification(null);
				}
				catch
				{
				}
				try
				{
					mydevice.Dispose();
				}
				catch
				{
				}
				mydevice = null;

				// Start connector.
				connector.Change(CONNECTINTERVAL, Timeout.Infinite);
				return (-1);
			}

			// Acquire device.
			try
			{
				// The device is acquired only after the descriptor exists, because the worker
				// reads it on every event.
				mydevice.Acquire();
			}
			catch (Exception)
			{
				// Restore and close device.
				try
				{
					mydevice.SetEventNotification(null);
				}
				catch
				{
				}
				try
				{
					mydevice.Dispose();
				}
				catch
				{
				}
				mydevice = null;

				// Start connector.
				connector.Change(CONNECTINTERVAL, Timeout.Infinite);
				return (-1);
			}

			// Return with success.
			return (0);
		}

		/// <summary>Close device.</summary>
		private void closedevice()
		{
			// Close device.
			if (mydevice != null)
			{
				try
				{
					// Each release step has its own try so that mydevice always ends up null.
					mydevice.Unacquire();
				}
				catch
				{
				}
				try
				{
					mydevice.SetEventNotification(null);
				}
				catch
				{
				}
				try
				{
					mydevice.Dispose();
				}
				catch
				{
				}
				mydevice = null;
			}
		}

		/// <summary>Gets joystick description.</summary>
		/// <returns>Joystick descriptor or null if no joystick attached.</returns>
		private cJoystickDescriptor getjoystickdescriptioncore()
		{
			// Create descriptor.
			cJoystickDescriptor _jd = new cJoystickDescriptor();

			// Check joystick.
			if (mydevice == null)
			{
				return (null);
			}

			// Get details.
			try
			{
				_jd.productname = mydevice.Properties.ProductName;
				_jd.portname = mydevice.Properties.PortDisplayName;
				DeviceCaps _caps = mydevice.Caps;
				_jd.xaxis = true;
				_jd.yaxis = true;
				// At least three reported axes are needed before zoom counts as available.
				_jd.zaxis = (_caps.NumberAxes >= 3);
				_jd.numberbuttons = Math.Min(_caps.NumberButtons, cJoystickDescriptor.MAXBUTTONS);
				_jd.buttons = new Boolean[cJoystickDescriptor.MAXBUTTONS];
				for (int _i = 0; _i < Math.Min(_caps.NumberButtons, cJoystickDescriptor.MAXBUTTONS); _i++)
					_jd.buttons[_i] = true;
			}
			catch
			{
				return (null);
			}

			// Return descriptor.
			return (_jd);
		}

		/// <summary>Worker process to open device.</summary>
		/// <param name="state">State of thread.</param>
		private void connectorwork(Object state)
		{
			// Wait until signaled.
			timerhandle.WaitOne();

			// Open device.
			if (connector != null)
				opendevice();

			// Release timer handle.
			timerhandle.Set();
		}

		/// <summary>Worker process to input device.</summary>
		private void inputthreadproc()
		{
			// Loop until end signaled.
			while (true)
			{
				// Wait until signaled.
				int _index = WaitHandle.WaitAny(waithandles);
				if (_index == 0)
					break;

				// Get joystick state.
				JoystickState _js;
				try
				{
					// If reading fails, the device is released and reopened. A failed reopen
					// re-arms the 15 s connector.
					_js = mydevice.CurrentJoystickState;
				}
				catch
				{
					closedevice();
					opendevice();
					continue;
				}

				// Get pan and tilt.
				int _x = _js.X / step - steps;
				int _y = _js.Y / step - steps;
				int _z = (int)(0.5 * FULLRANGE);
				// A full-scale reading gives steps+1, which is clamped so that the output stays
				// within -steps..steps.
				if (_x == steps + 1)
					_x = steps;
				if (_y == steps + 1)
					_y = steps;
				// This is negated so that pushing up, which gives a low raw Y, produces a positive
				// tilt.
				_y *= -1;

				// Get zoom.
				if (lastjoystickdescription.zaxis)
				{
					_z = _js.Z / step - steps;
					if (_z == steps + 1)
						_z = steps;
				}

				// Get buttons.
				Byte[] _buttons = _js.GetButtons();
				bool[] _converted = new Boolean[cJoystickDescriptor.MAXBUTTONS];
				// DirectInput reports a pressed button with the high bit set (0x80).
				for (int _c = 0; _c < lastjoystickdescription.numberbuttons; _c++)
					_converted[_c] = (_buttons[_c] == 0x80);

				// Send direction, zoom and buttons if necessary.
				if (lastx != _x || lasty != _y)
				{
					Object[] _stackx = new Object[2];
					_stackx[0] = _x;
					_stackx[1] = _y;
					lastx = _x;
					lasty = _y;
					formref.BeginInvoke(joypantilt, _stackx);
				}
				if (lastjoystickdescription.zaxis && lastz != _z)
				{
					Object[] _stackz = new Object[1];
					_stackz[0] = _z;
					lastz = _z;
					formref.BeginInvoke(joyzoom, _stackz);
				}
				for (int _b = 0; _b < lastjoystickdescription.numberbuttons; _b++)
				{
					if (lastbuttons[_b] != _converted[_b])
					{
						Object[] _stackb = new Object[2];
						// Button numbers sent are 1-based.
						_stackb[0] = _b + 1;
						_stackb[1] = _converted[_b];
						lastbuttons[_b] = _converted[_b];
						formref.BeginInvoke(joybutton, _stackb);
					}
				}
			}
		}
	}
}
