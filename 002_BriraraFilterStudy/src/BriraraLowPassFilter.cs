/*
 * Implements a first-order low pass filter that moves its output a fraction alpha of the way from
 * the previous output toward each new sample. Alpha is kept in a BriraraLowPassParam in the array
 * that Params() returns, so changing it there alters the next Apply call.
 */
namespace Brirara.FilterStudy

{
    /// <summary>   Provides the param for the single parameter of the Low Pass Filter Implementation
    ///             as an IParam.
    /// </summary>
    ///
    /// <seealso cref="Brirara.FilterStudy.IParam"/>
    ///-------------------------------------------------------------------------------------------------

    public class BriraraLowPassParam : IParam
    {
        private double content = 0.5;

        public double Param
        {
            get { return content; }
            set { content = value; }
        }

        public double[] AllowedValues()
        {
            return null;
        }

        public bool HasMinMax()
        {
            return true;
        }

        public double Max()
        {
            return 1;
        }

        public double Min()
        {
            return 0;
        }

        public string Name()
        {
            return "Alpha";
        }

        public double RepresentingScale()
        {
            return 1;
        }
    }

    /// <summary>   An implementation of a low pass filter.
    /// </summary>
    ///-------------------------------------------------------------------------------------------------

    public class BriraraLowPassFilter : IFilter
    {
        public const string FILTER_NAME = "BRIRARA Low Pass Filter";

        private double history;
        private double alpha {
            get { return parameters[0].Param; }
            set { parameters[0].Param = value; }
        }

        private IParam[] parameters = { new BriraraLowPassParam() };

        public BriraraLowPassFilter()
        {
            history = 0;
        }

        /// <summary>
        /// Ignores timeStamp and always reports the value as changed.
        /// </summary>
        public bool Apply(ref double value, ulong timeStamp)
        {
            // Example with alpha 0.5 from a reset state: input 1 gives 0.5, then 0.75, approaching
            // the input. Alpha 1 passes samples straight through, and alpha 0 holds the output at
            // its stored value.
            history += alpha * (value - history);
            value = history;
            return true;
        }


        public string FilterName { get { return FILTER_NAME; } }

        public IParam[] Params()
        {
            return parameters;
        }

        /// <summary>
        /// Returns the output to zero without touching alpha.
        /// </summary>
        public void Reset()
        {
            history = 0;
        }
    }


}
