// Stand-in for Managed DirectX's DirectInput (Microsoft.DirectX.DirectInput), with the members that
// atsjoystick2.cJoystick1 calls. It enumerates the game controllers of the gamecontroller stand-in:
// none are attached unless a test attaches one.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using gamecontroller;

namespace Microsoft.DirectX.DirectInput
{
	public enum DeviceClass { Other = 0, Device = 1, Pointer = 2, Keyboard = 3, GameControl = 4 }

	[Flags]
	public enum EnumDevicesFlags { AllDevices = 0, AttachedOnly = 1, ForceFeeback = 256 }

	public enum DeviceDataFormat { Keyboard, Mouse, Joystick }

	public enum ParameterHow { ByDevice = 0, ByOffset = 1, ById = 2 }

	[Flags]
	public enum CooperativeLevelFlags { Exclusive = 1, NonExclusive = 2, Foreground = 4, Background = 8, NoWindowsKey = 16 }

	public struct InputRange
	{
		public int Min;
		public int Max;
		public InputRange(int min, int max) { Min = min; Max = max; }
	}

	public struct DeviceInstance
	{
		public Guid InstanceGuid;
		public string InstanceName;
		public string ProductName;
	}

	public class DeviceList : IEnumerable
	{
		private readonly List<DeviceInstance> items = new List<DeviceInstance>();
		internal DeviceList(IEnumerable<DeviceInstance> found) { items.AddRange(found); }
		public int Count { get { return items.Count; } }
		public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
	}

	public static class Manager
	{
		/// <summary>Only game controllers exist here, all of them attached.</summary>
		public static DeviceList GetDevices(DeviceClass deviceclass, EnumDevicesFlags flags)
		{
			List<DeviceInstance> found = new List<DeviceInstance>();
			if (deviceclass == DeviceClass.GameControl)
				foreach (GameController c in GameController.Attached)
					found.Add(new DeviceInstance { InstanceGuid = c.InstanceGuid, InstanceName = c.ProductName, ProductName = c.ProductName });
			return new DeviceList(found);
		}
	}

	public class InputException : Exception
	{
		public InputException(string message) : base(message) { }
	}

	public class DeviceCaps
	{
		public int NumberAxes;
		public int NumberButtons;
	}

	public class JoystickState
	{
		public int X;
		public int Y;
		public int Z;
		internal byte[] buttons;
		/// <summary>0x80 for a pressed button, 0 otherwise.</summary>
		public byte[] GetButtons() { return (byte[])buttons.Clone(); }
	}

	public class DeviceProperties
	{
		private readonly Device device;
		internal DeviceProperties(Device device) { this.device = device; }

		/// <summary>
		/// Stored only: axes are always read as absolute positions here, whereas DirectInput in
		/// relative mode reports the motion since the last read.
		/// </summary>
		public bool AxisModeAbsolute { get; set; } = true;
		public string ProductName { get { return device.core.Controller.ProductName; } }
		public string PortDisplayName { get { return device.core.Controller.PortName; } }

		public void SetRange(ParameterHow how, int obj, InputRange range)
		{
			foreach (int a in device.axesof(how, obj))
				device.core.SetRange(a, range.Min, range.Max);
		}

		public void SetDeadZone(ParameterHow how, int obj, int deadzone)
		{
			foreach (int a in device.axesof(how, obj))
				device.core.SetDeadZone(a, deadzone);
		}

		public void SetSaturation(ParameterHow how, int obj, int saturation)
		{
			foreach (int a in device.axesof(how, obj))
				device.core.SetSaturation(a, saturation);
		}
	}

	public class Device : IDisposable
	{
		internal ControllerDevice core;
		private bool hasformat;

		public Device(Guid instanceguid)
		{
			try
			{
				core = new ControllerDevice(instanceguid);
			}
			catch (InvalidOperationException e)
			{
				throw new InputException(e.Message);
			}
			Properties = new DeviceProperties(this);
		}

		public DeviceProperties Properties { get; private set; }

		public DeviceCaps Caps
		{
			get { return new DeviceCaps { NumberAxes = core.Controller.AxesCount, NumberButtons = core.Controller.ButtonCount }; }
		}

		/// <summary>Axes that a property reaches: all by device, or the one at a DIJOYSTATE offset (X 0, Y 4, Z 8 ...).</summary>
		internal IEnumerable<int> axesof(ParameterHow how, int obj)
		{
			int n = core.Controller.AxesCount;
			// ParameterHow.ById is not served here and falls through to the throw, while
			// DirectInput also finds an object by its identifier.
			if (how == ParameterHow.ByDevice)
			{
				for (int a = 0; a < n; a++)
					yield return a;
			}
			else if (how == ParameterHow.ByOffset && obj % 4 == 0 && obj / 4 < Math.Min(6, n))
				yield return obj / 4;
			else
				throw new InputException("No such object.");
		}

		public void SetDataFormat(DeviceDataFormat format)
		{
			hasformat = (format == DeviceDataFormat.Joystick);
		}

		/// <summary>
		/// The window and flags are ignored here, so acquiring never depends on focus, unlike
		/// DirectInput, where a foreground level loses the device when the window is deactivated.
		/// </summary>
		public void SetCooperativeLevel(IntPtr window, CooperativeLevelFlags flags)
		{
		}

		public void SetEventNotification(WaitHandle handle)
		{
			core.SetNotification(handle);
		}

		public void Acquire()
		{
			if (!hasformat)
				throw new InputException("No data format set.");
			try
			{
				core.Acquire();
			}
			catch (InvalidOperationException e)
			{
				throw new InputException(e.Message);
			}
		}

		public void Unacquire()
		{
			core.Unacquire();
		}

		public JoystickState CurrentJoystickState
		{
			get
			{
				// Never acquired and detached both give this one InputException here, whereas
				// DirectInput reports not acquired and input lost apart.
				if (!core.Readable)
					throw new InputException("Input lost.");
				JoystickState s = new JoystickState();
				s.X = core.ReadAxis(0);
				s.Y = core.ReadAxis(1);
				s.Z = core.ReadAxis(2);
				s.buttons = new byte[128];
				for (int b = 0; b < 128; b++)
					s.buttons[b] = (byte)(core.ReadButton(b) ? 0x80 : 0);
				return s;
			}
		}

		/// <summary>There is no game controller control panel here.</summary>
		public void RunControlPanel(Control owner)
		{
		}

		public void Dispose()
		{
			core.Close();
		}
	}
}
