// Stand-in for SlimDX's DirectInput (SlimDX.DirectInput), with the members that
// atsjoystick2.cJoystick2 calls. It enumerates the game controllers of the gamecontroller stand-in:
// none are attached unless a test attaches one.
using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using gamecontroller;

namespace SlimDX.DirectInput
{
	public enum DeviceClass { All = 0, Device = 1, Pointer = 2, Keyboard = 3, GameControl = 4 }

	[Flags]
	public enum DeviceEnumerationFlags { AllDevices = 0, AttachedOnly = 1, ForceFeedback = 256 }

	[Flags]
	public enum CooperativeLevel { Exclusive = 1, Nonexclusive = 2, Foreground = 4, Background = 8, NoWinKey = 16 }

	public enum DeviceAxisMode { Absolute = 0, Relative = 1 }

	/// <summary>The DIDFT type bits; an object's type also carries its instance number from bit 8.</summary>
	[Flags]
	public enum ObjectDeviceType { All = 0, RelativeAxis = 1, AbsoluteAxis = 2, Axis = 3, PushButton = 4, ToggleButton = 8, Button = 12 }

	/// <summary>Outcome of a call; failure codes are negative.</summary>
	public struct Result
	{
		public readonly int Code;
		public Result(int code) { Code = code; }
		public bool IsSuccess { get { return Code >= 0; } }
		public bool IsFailure { get { return Code < 0; } }
	}

	public class DirectInputException : Exception
	{
		public DirectInputException(string message) : base(message) { }
	}

	public struct InputRange
	{
		public int Minimum;
		public int Maximum;
		public InputRange(int minimum, int maximum) { Minimum = minimum; Maximum = maximum; }
	}

	public class DeviceInstance
	{
		public Guid InstanceGuid { get; internal set; }
		public string InstanceName { get; internal set; }
		public string ProductName { get; internal set; }
	}

	public class DeviceObjectInstance
	{
		public ObjectDeviceType ObjectType { get; internal set; }
		public string Name { get; internal set; }
	}

	public class Capabilities
	{
		public int AxesCount { get; internal set; }
		public int ButtonCount { get; internal set; }
	}

	public class JoystickState
	{
		public int X { get; internal set; }
		public int Y { get; internal set; }
		public int Z { get; internal set; }
		internal bool[] buttons;
		public bool[] GetButtons() { return (bool[])buttons.Clone(); }
	}

	public class DirectInput : IDisposable
	{
		/// <summary>Only game controllers exist here, all of them attached.</summary>
		public IList<DeviceInstance> GetDevices(DeviceClass deviceclass, DeviceEnumerationFlags flags)
		{
			List<DeviceInstance> found = new List<DeviceInstance>();
			if (deviceclass == DeviceClass.GameControl || deviceclass == DeviceClass.All)
				foreach (GameController c in GameController.Attached)
					found.Add(new DeviceInstance { InstanceGuid = c.InstanceGuid, InstanceName = c.ProductName, ProductName = c.ProductName });
			return found;
		}

		public void Dispose()
		{
		}
	}

	public class DeviceProperties
	{
		private readonly Joystick device;
		internal DeviceProperties(Joystick device) { this.device = device; }
		/// <summary>
		/// Setting it only stores the value, while in DirectInput it switches the device's axes
		/// between absolute and relative reports.
		/// </summary>
		public DeviceAxisMode AxisMode { get; set; }
		public string ProductName { get { return device.core.Controller.ProductName; } }
		public string PortDisplayName { get { return device.core.Controller.PortName; } }
	}

	/// <summary>Properties of one axis, found by its object type id.</summary>
	public class ObjectProperties
	{
		private readonly ControllerDevice core;
		private readonly int axis;
		private int deadzone;
		private int saturation = 10000;
		internal ObjectProperties(ControllerDevice core, int axis) { this.core = core; this.axis = axis; }

		public void SetRange(int minimum, int maximum) { core.SetRange(axis, minimum, maximum); }
		public int DeadZone { get { return deadzone; } set { deadzone = value; core.SetDeadZone(axis, value); } }
		public int Saturation { get { return saturation; } set { saturation = value; core.SetSaturation(axis, value); } }
	}

	public class Joystick : IDisposable
	{
		internal ControllerDevice core;

		public Joystick(DirectInput directinput, Guid instanceguid)
		{
			try
			{
				core = new ControllerDevice(instanceguid);
			}
			catch (InvalidOperationException e)
			{
				throw new DirectInputException(e.Message);
			}
			Properties = new DeviceProperties(this);
		}

		public DeviceProperties Properties { get; private set; }

		public Capabilities Capabilities
		{
			get { return new Capabilities { AxesCount = core.Controller.AxesCount, ButtonCount = core.Controller.ButtonCount }; }
		}

		public IList<DeviceObjectInstance> GetObjects()
		{
			List<DeviceObjectInstance> objects = new List<DeviceObjectInstance>();
			for (int a = 0; a < core.Controller.AxesCount; a++)
				objects.Add(new DeviceObjectInstance { ObjectType = ObjectDeviceType.AbsoluteAxis | (ObjectDeviceType)(a << 8), Name = "Axis " + a });
			for (int b = 0; b < core.Controller.ButtonCount; b++)
				objects.Add(new DeviceObjectInstance { ObjectType = ObjectDeviceType.PushButton | (ObjectDeviceType)(b << 8), Name = "Button " + b });
			return objects;
		}

		public ObjectProperties GetObjectPropertiesById(int id)
		{
			int axis = (id >> 8) & 0xFFFF;
			if ((id & (int)ObjectDeviceType.Axis) == 0 || axis >= core.Controller.AxesCount)
				throw new DirectInputException("No such object.");
			return new ObjectProperties(core, axis);
		}

		public Result SetCooperativeLevel(IntPtr window, CooperativeLevel flags)
		{
			// Always succeeds and ignores the window and the flags, while DirectInput applies them
			// and can fail, for instance on a window handle it does not accept.
			return new Result(0);
		}

		public Result SetNotification(WaitHandle handle)
		{
			core.SetNotification(handle);
			return new Result(0);
		}

		public Result Acquire()
		{
			try
			{
				core.Acquire();
			}
			catch (InvalidOperationException e)
			{
				throw new DirectInputException(e.Message);
			}
			return new Result(0);
		}

		public Result Unacquire()
		{
			core.Unacquire();
			return new Result(0);
		}

		/// <summary>Fails (DIERR_INPUTLOST) once the controller is gone or the device not acquired.</summary>
		public Result Poll()
		{
			// A failure is only returned here, while SlimDX by default throws a
			// DirectInputException for a failing call unless Configuration.ThrowOnError is off.
			return new Result(core.Readable ? 0 : unchecked((int)0x8007001E));
		}

		public JoystickState GetCurrentState()
		{
			if (!core.Readable)
				throw new DirectInputException("Input lost.");
			JoystickState s = new JoystickState { X = core.ReadAxis(0), Y = core.ReadAxis(1), Z = core.ReadAxis(2) };
			s.buttons = new bool[128];
			for (int b = 0; b < 128; b++)
				s.buttons[b] = core.ReadButton(b);
			return s;
		}

		/// <summary>There is no game controller control panel here.</summary>
		public Result RunControlPanel(Control owner)
		{
			// Opens nothing and always succeeds, while DirectInput shows the device's control
			// panel.
			return new Result(0);
		}

		public void Dispose()
		{
			core.Close();
		}
	}
}
