using System;
using System.Diagnostics;
using System.Threading;
using System.Windows.Forms;
using atsjoystick2;
using gamecontroller;
using Xunit;

namespace atsjoystick2.Tests
{
	public class JoystickTests
	{
		[Theory]
		[InlineData(1)]
		[InlineData(2)]
		public void AttachedStickMovesPanTiltAndButtons(int version)
		{
			GameController stick = new GameController("Test stick", "USB 1", 3, 4);
			stick.Attach();
			cJoystickBase joystick = version == 1 ? (cJoystickBase)new cJoystick1() : new cJoystick2();
			int pan = 0, tilt = 0, button = 0;
			bool moved = false, pressed = false;
			using (Form form = new Form())
			{
				try
				{
					joystick.Open(form, (p, t) => { pan = p; tilt = t; moved = true; }, z => { }, (b, d) => { button = b; pressed = d; }, 400, 2);
					Assert.True(waitfor(() => joystick.GetJoystickDescription() != null));
					cJoystickDescriptor description = joystick.GetJoystickDescription();
					Assert.Equal("Test stick", description.productname);
					Assert.True(description.zaxis);
					Assert.Equal(4, description.numberbuttons);

					// Full right and full up: steps 2 gives pan +2 and tilt +2 (up is positive).
					Assert.True(waitfor(() => moved, () => stick.Move(GameController.RAWMAX, 0)));
					Assert.Equal(2, pan);
					Assert.Equal(2, tilt);

					// A small push stays inside the dead zone and leaves the centre.
					moved = false;
					Assert.True(waitfor(() => moved, () => stick.Move(GameController.RAWMAX / 2 + 500, GameController.RAWMAX / 2)));
					Assert.Equal(0, pan);
					Assert.Equal(0, tilt);

					Assert.True(waitfor(() => pressed, () => stick.Press(2, true)));
					Assert.Equal(3, button);
				}
				finally
				{
					joystick.Close();
					stick.Detach();
				}
			}
		}

		/// <summary>
		/// Pumps the form's messages until the condition holds (10 s at most). The action is
		/// repeated every 500 ms, as the device may still be acquiring when it first runs.
		/// </summary>
		private static bool waitfor(Func<bool> condition, Action action = null)
		{
			Stopwatch watch = Stopwatch.StartNew();
			long next = 0;
			while (!condition() && watch.ElapsedMilliseconds < 10000)
			{
				if (action != null && watch.ElapsedMilliseconds >= next)
				{
					action();
					next += 500;
				}
				Application.DoEvents();
				Thread.Sleep(10);
			}
			return condition();
		}
	}
}
