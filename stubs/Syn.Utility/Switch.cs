// Stand-in for the host engine's utility library (Syn.Utility.Classes): an on/off switch with two thresholds.
namespace Syn.Utility.Classes
{
    /// <summary>
    /// Turns off when a tested value falls below the low threshold and back on only when one rises above the high
    /// threshold; between the two it keeps its state. It starts on.
    /// </summary>
    public class Switch
    {
        private readonly double high;
        private readonly double low;
        private bool off;

        public Switch(double high, double low)
        {
            this.high = high;
            this.low = low;
        }

        /// <summary>The value last tested.</summary>
        public double Value { get; private set; }

        /// <summary>Tests the value; True while the switch is off.</summary>
        public bool IsOff(double value)
        {
            Value = value;
            if (value < low) off = true;
            else if (value > high) off = false;
            return off;
        }

        /// <summary>Tests the value; True while the switch is on.</summary>
        public bool IsOn(double value) => !IsOff(value);
    }
}
