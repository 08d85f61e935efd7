// Stand-in for a game controller (joystick) attached to the machine, as the DirectInput
// stand-ins (stubs/directinput, stubs/slimdx) enumerate it. No controller is attached here:
// Attached stays empty unless a test attaches one.
using System;
using System.Collections.Generic;
using System.Threading;

namespace gamecontroller
{
	/// <summary>A joystick: raw axis positions 0..RAWMAX (centre RAWMAX/2) and buttons.</summary>
	public class GameController
	{
		/// <summary>Raw full scale of an axis, as a USB HID stick reports it.</summary>
		public const int RAWMAX = 65535;

		private static readonly List<GameController> attached = new List<GameController>();

		public readonly Guid InstanceGuid = Guid.NewGuid();
		public readonly string ProductName;
		public readonly string PortName;
		public readonly int AxesCount;
		public readonly int ButtonCount;

		private readonly int[] axes;
		private readonly bool[] buttons;
		private readonly List<EventWaitHandle> notifications = new List<EventWaitHandle>();

		public GameController(string productname, string portname, int axescount, int buttoncount)
		{
			ProductName = productname;
			PortName = portname;
			AxesCount = axescount;
			ButtonCount = buttoncount;
			axes = new int[axescount];
			for (int i = 0; i < axescount; i++)
				axes[i] = RAWMAX / 2;
			buttons = new bool[buttoncount];
		}

		/// <summary>Controllers attached now, in the order they were attached.</summary>
		public static GameController[] Attached
		{
			get { lock (attached) return attached.ToArray(); }
		}

		public static GameController Find(Guid instanceguid)
		{
			foreach (GameController c in Attached)
				if (c.InstanceGuid == instanceguid)
					return c;
			return null;
		}

		public void Attach()
		{
			lock (attached)
				if (!attached.Contains(this))
					attached.Add(this);
		}

		public void Detach()
		{
			lock (attached)
				attached.Remove(this);
			signal();
		}

		public bool IsAttached
		{
			get { lock (attached) return attached.Contains(this); }
		}

		/// <summary>Moves the stick (raw positions of the first axes) and signals the devices.</summary>
		public void Move(params int[] raw)
		{
			lock (this)
				for (int i = 0; i < raw.Length && i < axes.Length; i++)
					axes[i] = Math.Max(0, Math.Min(RAWMAX, raw[i]));
			signal();
		}

		public void Press(int button, bool pressed)
		{
			lock (this)
				buttons[button] = pressed;
			signal();
		}

		public bool GetButton(int button)
		{
			lock (this)
				return buttons[button];
		}

		/// <summary>
		/// Reads an axis scaled to min..max the way DirectInput applies its properties: deadzone and
		/// saturation are in 0..10000 of the half range from the centre; inside the dead zone the
		/// value is the centre, beyond saturation it is the end of the range.
		/// </summary>
		public int ReadAxis(int axis, int min, int max, int deadzone, int saturation)
		{
			int raw;
			lock (this)
				raw = axis < axes.Length ? axes[axis] : RAWMAX / 2;
			double half = RAWMAX / 2.0;
			double offset = (raw - half) / half * 10000.0;
			double magnitude = Math.Abs(offset);
			if (saturation <= deadzone)
				magnitude = magnitude > deadzone ? 10000.0 : 0.0;
			else if (magnitude <= deadzone)
				magnitude = 0.0;
			else if (magnitude >= saturation)
				magnitude = 10000.0;
			else
				magnitude = (magnitude - deadzone) / (saturation - deadzone) * 10000.0;
			double position = 0.5 + Math.Sign(offset) * magnitude / 20000.0;
			return (int)Math.Round(min + position * (max - min));
		}

		/// <summary>The devices' notification events, signalled on each change of state.</summary>
		public void SetNotification(EventWaitHandle handle, bool on)
		{
			lock (notifications)
			{
				notifications.Remove(handle);
				if (on)
					notifications.Add(handle);
			}
		}

		private void signal()
		{
			lock (notifications)
				foreach (EventWaitHandle h in notifications)
					h.Set();
		}
	}
}
