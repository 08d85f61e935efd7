using System;
using System.Windows.Forms;
using SlimDX.DirectInput;
using System.Collections.Generic;
using System.Threading;

namespace atsjoystick2
{
	/// <summary>Joystick 2.0. Works only with .Net Framework 4.0 or above. Uses SlimDX library.</summary>
	public class cJoystick2 : cJoystickBase
	{
		/// <summary>DirectInput.</summary>
		private DirectInput directinput;

		/// <summary>Device list.</summary>
		private IList<DeviceInstance> devicelist2 = null;

		/// <summary>Device.</summary>
		private Joystick mydevice2 = null;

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
		public cJoystick2()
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
			// Create Direct Input
			directinput = new DirectInput();

			// Create events.
			devicechangehandle = new AutoResetEvent(false);
			// Close must win over pending device events. WaitAny returns the lowest signalled
			// index, so the close event goes at slot 0.
			closehandle = new ManualResetEvent(false);
			// This starts signalled so that the first of connectorwork or Close to take it can
			// run. The pair then hands it back and forth so neither runs while the other holds it.
			timerhandle = new AutoResetEvent(true);

			// Make events array.
			waithandles[0] = closehandle;
			waithandles[1] = devicechangehandle;

			// Store reference and delegates.
			formref = form;
			// The handle is read here, on the calling thread, because opendevice later runs on
			// timer and worker threads and needs it for SetCooperativeLevel.
			formhandle = form.Handle;
			this.joypantilt = joypantilt;
			this.joyzoom = joyzoom;
			this.joybutton = joybutton;

			// Store ranges.
			this.deadzone = deadzone;
			this.steps = steps;
			// One step is 1/(2*steps+1) of the axis range. For example, steps = 2 gives step =
			// round(10000 / 5) = 2000, so an axis at 0 maps to -2, at 5000 to 0, and at 10000 to
			// 3, which is then clamped to 2.
			step = (int)Math.Round((float)FULLRANGE / (steps * 2 + 1));

			// Create input worker thread.
			inputthread = new Thread(inputthreadproc);
			// The worker blocks in WaitAny until the device signals a change or Close is called.
			// Starting it before a device exists is therefore fine.
			inputthread.Start();

			// Start connector.
			this.connector = new System.Threading.Timer(connectorwork, null, 1000, Timeout.Infinite);
		}

		/// <summary>Updates sensitivity.</summary>
		/// <param name="steps">New directional steps.</param>
		public override void UpdateSensitivity(int steps)
		{
			this.steps = steps;
			// The worker reads steps and step without locking, so a change takes effect on the
			// next input event.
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
			// This runs while timerhandle is held, so a callback already in opendevice finishes
			// first. A callback that starts later sees connector as null and returns without
			// reopening.
			connector.Change(Timeout.Infinite, Timeout.Infinite);
			connector.Dispose();
			connector = null;
			timerhandle.Set();

			// Close thread.
			if (closehandle != null)
				closehandle.Set();
			// The worker is joined before closedevice so it cannot still be reading the device
			// while it is disposed.
			if (inputthread != null)
				inputthread.Join();

			// Close device.
			closedevice();

			// Close Direct Input.
			directinput.Dispose();
		}

		/// <summary>Runs Control Panel.</summary>
		public override void RunControlPanel()
		{
			// Check if device ready.
			if (mydevice2 == null)
				return;

			// Run Control Panel.
			try
			{
				mydevice2.RunControlPanel(formref);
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
			InputRange _jr = new InputRange(0, 0);

			// Get device list.
			devicelist2 = directinput.GetDevices(DeviceClass.GameControl, DeviceEnumerationFlags.AttachedOnly);

			// Open first joystick.
			foreach (DeviceInstance _di in devicelist2)
			{
				// Only the first attached game controller is used, and the loop stops there.
				mydevice2 = new Joystick(directinput, _di.InstanceGuid);
				break;
			}

			// If no joystick, return with failure.
			if (mydevice2 == null)
			{
				// Start connector.
				connector.Change(CONNECTINTERVAL, Timeout.Infinite);
				// When nothing is attached, the one-shot timer is re-armed to try again in
				// CONNECTINTERVAL (15 s).
				return (-1);
			}

			// Initialize joystick.
			try
			{
				// Background and Nonexclusive let input arrive while the form is not in the
				// foreground, and leave the device usable by other programs. If this call fails,
				// opening continues.
				mydevice2.SetCooperativeLevel(formhandle, CooperativeLevel.Background | CooperativeLevel.Nonexclusive);
			}
			catch
			{
			}
			// Each new state raises devicechangehandle, which wakes inputthreadproc. Input is
			// event-driven, not timed.
			mydevice2.SetNotification(devicechangehandle);
			mydevice2.Properties.AxisMode = DeviceAxisMode.Absolute;
			_jr.Minimum = 0;
			_jr.Maximum = FULLRANGE;

			// Set each objects one by one.
			foreach (DeviceObjectInstance _doi in mydevice2.GetObjects())
			{
				if ((_doi.ObjectType & ObjectDeviceType.Axis) != 0)
				{
					// Update range.
					ObjectProperties _op = mydevice2.GetObjectPropertiesById((int)_doi.ObjectType);
					// Every axis is scaled to 0..FULLRANGE so the step division in inputthreadproc
					// applies to X, Y and Z alike.
					_op.SetRange(_jr.Minimum, _jr.Maximum);

					// Deadzone.
					try
					{
						// DirectInput gives dead zone and saturation in 0..10000 of the range.
						// Devices that reject either keep their own setting.
						_op.DeadZone = deadzone;
					}
					catch
					{
					}

					// Saturation.
					try
					{
						// This is 10000 - 200 = 9800, so the last 2% of travel already reads as
						// full deflection.
						_op.Saturation = FULLRANGE - SATURATION;
					}
					catch
					{
					}
				}
			}

			// Get description.
			lastjoystickdescription = getjoystickdescriptioncore();
			if (lastjoystickdescription == null)
			{
				// Restore and close device.
				try
				{
					mydevice2.SetNotification(null);
				}
				catch
				{
				}
				try
				{
					mydevice2.Dispose();
				}
				catch
				{
				}
				mydevice2 = null;

				// Start connector.
				connector.Change(CONNECTINTERVAL, Timeout.Infinite);
				// A device that cannot report its capabilities is released and retried later, the
				// same way as a missing one.
				return (-1);
			}

			// Acquire device.
			try
			{
				// The device is acquired only after the descriptor is set, because the worker
				// reads lastjoystickdescription on every event.
				mydevice2.Acquire();
			}
			catch (Exception)
			{
				// Restore and close device.
				try
				{
					mydevice2.SetNotification(null);
				}
				catch
				{
				}
				try
				{
					mydevice2.Dispose();
				}
				catch
				{
				}
				mydevice2 = null;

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
			if (mydevice2 != null)
			{
				try
				{
					// Each release step is wrapped in its own try so that one failure does not
					// stop the rest, and mydevice2 always ends up null.
					mydevice2.Unacquire();
				}
				catch
				{
				}
				try
				{
					mydevice2.SetNotification(null);
				}
				catch
				{
				}
				try
				{
					mydevice2.Dispose();
				}
				catch
				{
				}
				mydevice2 = null;
			}
		}

		/// <summary>Gets joystick description.</summary>
		/// <returns>Joystick descriptor or null if no joystick attached.</returns>
		private cJoystickDescriptor getjoystickdescriptioncore()
		{
			// Create descriptor.
			cJoystickDescriptor _jd = new cJoystickDescriptor();

			// Check joystick.
			if (mydevice2 == null)
			{
				return (null);
			}

			// Get details.
			try
			{
				_jd.productname = mydevice2.Properties.ProductName;
				_jd.portname = mydevice2.Properties.PortDisplayName;
				Capabilities _caps = mydevice2.Capabilities;
				_jd.xaxis = true;
				_jd.yaxis = true;
				// Z counts as present only when the device reports at least three axes. Buttons
				// beyond MAXBUTTONS (20) are ignored.
				_jd.zaxis = (_caps.AxesCount >= 3);
				_jd.numberbuttons = Math.Min(_caps.ButtonCount, cJoystickDescriptor.MAXBUTTONS);
				_jd.buttons = new Boolean[cJoystickDescriptor.MAXBUTTONS];
				for (int _i = 0; _i < Math.Min(_caps.ButtonCount, cJoystickDescriptor.MAXBUTTONS); _i++)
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
				// Index 0 is closehandle, which is the only way the loop ends.
				if (_index == 0)
					break;

				// Get joystick state.
				JoystickState _js;
				try
				{
					// If reading fails, the device is treated as lost: it is released and
					// reopened. A failed reopen re-arms the connector.
					_js = mydevice2.GetCurrentState();
				}
				catch
				{
					closedevice();
					opendevice();
					continue;
				}

				// Sometimes SlimDX does not detect device lost.
				// Then poll for direct check for device lost.
				if (_js.X == 0 && _js.Y == 0)
				{
					// A reading of exactly (0,0) can also come from a lost device, so Poll is used
					// to tell the two apart.
					Result _rc;
					Boolean _pollerrored;
					try
					{
						_rc = mydevice2.Poll();
						_pollerrored = _rc.IsFailure;
					}
					catch
					{
						_pollerrored = true;
					}
					if (_pollerrored)
					{
						// Close and reopen device.
						closedevice();
						opendevice();
						continue;
					}
				}

				// Get pan and tilt.
				int _x = _js.X / step - steps;
				int _y = _js.Y / step - steps;
				int _z = (int)(0.5 * FULLRANGE);
				// A full-scale reading gives steps+1 (10000 / 2000 - 2 = 3), which is clamped so
				// that both sides span -steps..steps.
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
				Boolean[] _buttons = _js.GetButtons();
				Boolean[] _converted = new Boolean[cJoystickDescriptor.MAXBUTTONS];
				// Only reported buttons are copied, and the rest stay false.
				for (int _c = 0; _c < lastjoystickdescription.numberbuttons; _c++)
					_converted[_c] = _buttons[_c];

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
						// Button numbers sent out are 1-based: index 0 goes out as 1.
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
