/*
 * Builds one Windows Forms window that holds a sample of each Solvonex display, edit, switch,
 * seven-segment, LED and gauge control, and runs it as the application's main window. Each control
 * is placed at fixed pixel coordinates and given a starting value. Main only sets up visual styles
 * and hands the form from CreateForm to the message loop. CreateForm creates, configures and adds
 * each control in turn, then returns the finished form.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Solvonex.Classes;
using Solvonex.Instrumentation.Standard;
using Label = Solvonex.Instrumentation.Standard.Label;

namespace Solvonex.Example
{
	/// <summary>
	/// The library's example: a form with a few Solvonex controls. Each control checks its licence
	/// when it is made, so started outside a designer this stops at the first one with a
	/// LicenseException.
	/// </summary>
	public static class Program
	{
		/// <summary>
		/// Windows Forms needs the UI thread in a single-threaded apartment for OLE features such
		/// as the clipboard and drag-and-drop.
		/// </summary>
		[STAThread]
		public static void Main()
		{
			// Visual styles have to be enabled before any control is created, which is why this
			// call comes before CreateForm.
			Application.EnableVisualStyles();
			// Run shows the form and pumps messages until the form is closed, then returns and
			// Main ends.
			Application.Run(CreateForm());
		}

		/// <summary>
		/// A caption label and three displays, one under the other; beside them three edit boxes
		/// and a mode box; at the right a rotary switch and a toggle switch; below them the six
		/// seven-segment displays; at the bottom an Led, a LED bar, a LED spiral and an odometer; at the
		/// right a linear gauge, a thermometer and a slider above a knob; a switch slider and an LED
		/// switch beside the odometer, and a panel switch at the far right.
		/// </summary>
		public static Form CreateForm()
		{
			Form form = new Form();
			form.Text = "Solvonex example";
			// ClientSize excludes the window frame, so every Location below is measured from the
			// top-left of this 880 by 350 area; the switch panel at x 790 and the angular gauge
			// reaching y 345 sit inside it.
			form.ClientSize = new Size(880, 350);

			// Because of the alias among the usings, Label here is the Solvonex label, not the
			// Windows Forms one.
			Label label = new Label();
			label.Location = new Point(10, 10);
			label.Size = new Size(240, 23);
			label.Text = "Solvonex controls";
			form.Controls.Add(label);

			DisplayString displayString = new DisplayString();
			displayString.Location = new Point(10, 40);
			displayString.Size = new Size(240, 24);
			// Each control's Value is set through a typed accessor that matches what the control
			// shows: a string here, then a long, a double, an integer, a boolean or a DateTime
			// below.
			displayString.Value.AsString = "Engine";
			form.Controls.Add(displayString);

			DisplayInteger displayInteger = new DisplayInteger();
			displayInteger.Location = new Point(10, 75);
			displayInteger.Size = new Size(240, 24);
			displayInteger.Value.AsLong = 2500;
			form.Controls.Add(displayInteger);

			DisplayDouble displayDouble = new DisplayDouble();
			displayDouble.Location = new Point(10, 110);
			displayDouble.Size = new Size(240, 24);
			displayDouble.TextFormatting.UnitsText = " V";
			displayDouble.TextFormatting.Precision = 2;
			displayDouble.Value.AsDouble = 13.8;
			form.Controls.Add(displayDouble);

			EditString editString = new EditString();
			editString.Location = new Point(270, 10);
			// The three edit boxes get only a location, so they keep whatever size and value their
			// constructors give them.
			form.Controls.Add(editString);

			EditInteger editInteger = new EditInteger();
			editInteger.Location = new Point(270, 40);
			form.Controls.Add(editInteger);

			EditDouble editDouble = new EditDouble();
			editDouble.Location = new Point(270, 75);
			form.Controls.Add(editDouble);

			ModeComboBox modeComboBox = new ModeComboBox();
			modeComboBox.Location = new Point(270, 110);
			modeComboBox.Items.Add(new ModeComboBoxItem(0, "Off"));
			modeComboBox.Items.Add(new ModeComboBoxItem(1, "On"));
			form.Controls.Add(modeComboBox);

			SwitchRotary switchRotary = new SwitchRotary();
			switchRotary.Location = new Point(400, 10);
			// One ScaleDiscreetItem per caption is added to the switch's items, so it holds three
			// items before its value is set.
			foreach (string text in new string[] { "Off", "Low", "High" })
			{
				ScaleDiscreetItem item = new ScaleDiscreetItem();
				item.Text = text;
				switchRotary.Items.Add(item);
			}
			switchRotary.Value.AsInteger = 1;
			form.Controls.Add(switchRotary);

			SwitchToggle switchToggle = new SwitchToggle();
			switchToggle.Location = new Point(520, 10);
			switchToggle.Value.AsBoolean = true;
			form.Controls.Add(switchToggle);

			SevenSegmentAnalog sevenSegmentAnalog = new SevenSegmentAnalog();
			sevenSegmentAnalog.Location = new Point(10, 160);
			sevenSegmentAnalog.Value.AsDouble = 14.7;
			form.Controls.Add(sevenSegmentAnalog);

			SevenSegmentInteger sevenSegmentInteger = new SevenSegmentInteger();
			sevenSegmentInteger.Location = new Point(130, 160);
			sevenSegmentInteger.Value.AsLong = -42;
			form.Controls.Add(sevenSegmentInteger);

			SevenSegmentHexadecimal sevenSegmentHexadecimal = new SevenSegmentHexadecimal();
			sevenSegmentHexadecimal.Location = new Point(250, 160);
			sevenSegmentHexadecimal.Value.AsLong = 0x7E8;
			form.Controls.Add(sevenSegmentHexadecimal);

			SevenSegmentBinary sevenSegmentBinary = new SevenSegmentBinary();
			sevenSegmentBinary.Location = new Point(370, 160);
			sevenSegmentBinary.Value.AsLong = 5;
			form.Controls.Add(sevenSegmentBinary);

			SevenSegmentClock sevenSegmentClock = new SevenSegmentClock();
			sevenSegmentClock.Location = new Point(10, 200);
			// DateTime.Now is read once, when the form is built; nothing in this method updates
			// the clock afterwards.
			sevenSegmentClock.Value.AsDateTime = DateTime.Now;
			form.Controls.Add(sevenSegmentClock);

			SevenSegmentCharacter sevenSegmentCharacter = new SevenSegmentCharacter();
			sevenSegmentCharacter.Location = new Point(490, 160);
			// Unlike the other controls, this Value is assigned an enumeration member directly
			// rather than through a typed accessor.
			sevenSegmentCharacter.Value = Solvonex.Types.Segment7Character.A;
			form.Controls.Add(sevenSegmentCharacter);

			Led led = new Led();
			led.Location = new Point(10, 250);
			led.Value.AsBoolean = true;
			form.Controls.Add(led);

			LedBar ledBar = new LedBar();
			ledBar.Location = new Point(60, 250);
			ledBar.Size = new Size(16, 83);
			ledBar.Value.AsDouble = 60;
			form.Controls.Add(ledBar);

			LedSpiral ledSpiral = new LedSpiral();
			ledSpiral.Location = new Point(100, 250);
			ledSpiral.Size = new Size(92, 92);
			ledSpiral.Value.AsDouble = 75;
			form.Controls.Add(ledSpiral);

			Odometer odometer = new Odometer();
			odometer.Location = new Point(210, 250);
			odometer.Size = new Size(100, 24);
			odometer.Value.AsDouble = 1234.5;
			form.Controls.Add(odometer);

			GaugeLinear gaugeLinear = new GaugeLinear();
			gaugeLinear.Location = new Point(580, 10);
			// The linear and angular gauges each get one pointer added here before their value is
			// set.
			gaugeLinear.Pointers.Add(new PointerGaugeLinear());
			gaugeLinear.Value.AsDouble = 40;
			form.Controls.Add(gaugeLinear);

			Thermometer thermometer = new Thermometer();
			thermometer.Location = new Point(640, 10);
			thermometer.Value.AsDouble = 65;
			form.Controls.Add(thermometer);

			Slider slider = new Slider();
			slider.Location = new Point(710, 10);
			slider.Value.AsDouble = 30;
			form.Controls.Add(slider);

			Knob knob = new Knob();
			knob.Location = new Point(610, 225);
			knob.Value.AsDouble = 70;
			form.Controls.Add(knob);

			GaugeAngular gaugeAngular = new GaugeAngular();
			gaugeAngular.Location = new Point(450, 205);
			gaugeAngular.Size = new Size(140, 140);
			gaugeAngular.Pointers.Add(new PointerGaugeAngular());
			gaugeAngular.Value.AsDouble = 60;
			form.Controls.Add(gaugeAngular);

			SwitchSlider switchSlider = new SwitchSlider();
			switchSlider.Location = new Point(320, 240);
			// The items are reset before the value is set, so the value of 1 is applied to the
			// reset item list.
			switchSlider.Items.Reset();
			switchSlider.Value.AsInteger = 1;
			form.Controls.Add(switchSlider);

			SwitchLed switchLed = new SwitchLed();
			switchLed.Location = new Point(400, 240);
			form.Controls.Add(switchLed);

			SwitchPanel switchPanel = new SwitchPanel();
			switchPanel.Location = new Point(790, 10);
			form.Controls.Add(switchPanel);

			// The form is returned without being shown; Main passes it to Application.Run, which
			// displays it.
			return form;
		}
	}
}
