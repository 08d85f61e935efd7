// Stand-in: the state that DirectInput keeps for one opened game controller (axis ranges, dead
// zone, saturation, acquisition, notification event), shared by the DirectInput stand-ins.
using System;
using System.Threading;

namespace gamecontroller
{
	public class ControllerDevice
	{
		public readonly GameController Controller;
		private readonly int[] min;
		private readonly int[] max;
		private readonly int[] deadzone;
		private readonly int[] saturation;
		private EventWaitHandle notification;
		private bool acquired;

		/// <summary>Opens the attached controller; throws when none has this instance GUID.</summary>
		public ControllerDevice(Guid instanceguid)
		{
			Controller = GameController.Find(instanceguid);
			if (Controller == null)
				throw new InvalidOperationException("Device not attached.");
			int n = Controller.AxesCount;
			min = new int[n];
			max = new int[n];
			deadzone = new int[n];
			saturation = new int[n];
			for (int a = 0; a < n; a++)
			{
				max[a] = GameController.RAWMAX;
				saturation[a] = 10000;
			}
		}

		public void SetRange(int axis, int minimum, int maximum) { min[axis] = minimum; max[axis] = maximum; }
		public void SetDeadZone(int axis, int value) { deadzone[axis] = value; }
		public void SetSaturation(int axis, int value) { saturation[axis] = value; }

		public void SetNotification(WaitHandle handle)
		{
			if (notification != null)
				Controller.SetNotification(notification, false);
			notification = handle as EventWaitHandle;
			if (notification != null)
				Controller.SetNotification(notification, true);
		}

		public void Acquire()
		{
			if (!Controller.IsAttached)
				throw new InvalidOperationException("Device cannot be acquired.");
			acquired = true;
		}

		public void Unacquire() { acquired = false; }

		/// <summary>True while the device is acquired and still attached.</summary>
		public bool Readable { get { return acquired && Controller.IsAttached; } }

		/// <summary>Axis value in the range set, 0 for an axis the controller lacks.</summary>
		public int ReadAxis(int axis)
		{
			if (axis >= Controller.AxesCount)
				return 0;
			return Controller.ReadAxis(axis, min[axis], max[axis], deadzone[axis], saturation[axis]);
		}

		public bool ReadButton(int button)
		{
			return button < Controller.ButtonCount && Controller.GetButton(button);
		}

		public void Close()
		{
			SetNotification(null);
			acquired = false;
		}
	}
}
