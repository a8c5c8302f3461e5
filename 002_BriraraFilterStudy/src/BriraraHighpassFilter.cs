/*
 * Implements a first-order high pass filter. Each output is alpha times the previous output plus
 * the change since the previous sample. Its one parameter, Alpha, lives in a BriraraHighPassParam
 * inside the filter's parameter array, so a value written through Params() is read by the next
 * Apply call.
 */
namespace Brirara.FilterStudy
{
    /// <summary>   Provides the param for the single parameter of the High Pass Filter Implementation
    ///             as an IParam.
    /// </summary>
    ///
    /// <seealso cref="Brirara.FilterStudy.IParam"/>
    ///-------------------------------------------------------------------------------------------------

    public class BriraraHighPassParam : IParam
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
    

    /// <summary>   An implementation of a high pass filter.
    /// </summary>
    ///-------------------------------------------------------------------------------------------------

    public class BriraraHighPassFilter : IFilter
    {
        public double lastValue;
        public double history;

        /// <summary>
        /// Params() hands out this same array, so its single element is where the filter's alpha is
        /// stored.
        /// </summary>
        private IParam[] parameters = { new BriraraHighPassParam() };



        public BriraraHighPassFilter()
        {
            lastValue = 0;
            history = 0;
        }


        /// <summary>
        /// Ignores timeStamp and always reports the value as changed.
        /// </summary>
        public bool Apply(ref double value, ulong timeStamp)
        {
            // Example with alpha 0.5 from a reset state: input 1 gives 0.5*(0+1-0)=0.5, then a
            // second input 1 gives 0.5*(0.5+0)=0.25, so a constant input decays toward zero.
            history = alpha * (history + value - lastValue);
            lastValue = value;
            value = history;
            return true;
        }

        private double alpha {
            get {return parameters[0].Param; }
            set {parameters[0].Param = value; }
        }


        public string FilterName { get { return "BRIRARA High Pass Filter"; } }

        public IParam[] Params()
        {
            return parameters;
        }

        /// <summary>
        /// Clears only the stored sample and output; alpha keeps its current value.
        /// </summary>
        public void Reset()
        {
            lastValue = 0;
            history = 0;
        }        
    }


}
