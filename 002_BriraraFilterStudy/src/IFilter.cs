using System.Linq;

namespace Brirara.FilterStudy
{
    /// <summary>   An interface that encapsulates an 'immediate' filter, which is FilterStudy's
    ///             definition for a signal processing function which takes only one value from
    ///             a signal and performs a filtering operation on it and updates its internal
    ///             record of what has occurred before. Therefore, it does not take a signal
    ///             but only one value.  Examples include high pass and low pass filter
    ///             implementations.
    /// </summary>
    ///-------------------------------------------------------------------------------------------------

    public interface IFilter
    {
        /// <summary>   Query if this IFilter took 'value' and changed it. </summary>
        ///
        /// <remarks>   timeStamp is the time in conceptual milliseconds, it may be ignored or
        ///             used in computations. </remarks>
        ///
        /// <param name="value">        [in,out] The value. </param>
        /// <param name="timeStamp">    The time stamp. </param>
        ///
        /// <returns>   True if 'value' was changed. </returns>
        ///-------------------------------------------------------------------------------------------------

        bool Apply(ref double value, ulong timeStamp);

        /// <summary>   Gets the name of the filter for printing with the test results. </summary>
        ///
        /// <value> The name of the filter. </value>
        ///-------------------------------------------------------------------------------------------------

        string FilterName  { get; }

        /// <summary>   Resets the filter by resetting any information it stores about the values it
        ///             has received in order to perform its processing. </summary>
        ///-------------------------------------------------------------------------------------------------

        void Reset();

        /// <summary>
        /// returns an array of IParam interfaces, each element of which has the name
        /// and all meta information required to display the parameter in the UI.
        /// </summary>
        /// <returns>The filter's parameters.</returns>
        IParam[] Params();     
    }
}
