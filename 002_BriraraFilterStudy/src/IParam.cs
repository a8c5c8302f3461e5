using System.Linq;

namespace Brirara.FilterStudy
{
    /// <summary>   Design choice: don't want to define IFilter with dependencies on UI.
    ///             Just provide enough information so that an IParam can be displayed
    ///             in the UI and parameterization modifications from that user can be communicated
    ///             back to the filter without the UI and the IFilter being aware of each other.
    /// </summary>
    ///-------------------------------------------------------------------------------------------------

    public interface IParam
    {

        /// <summary>   Gets the parameter's name. </summary>
        ///
        /// <returns>   The parameter's name. </returns>
        ///-------------------------------------------------------------------------------------------------

        string Name();

        /// <summary>   Query if this IParam has a set of allowed values. </summary>
        ///
        /// <remarks>   If it has a set of allowed values (AllowedValues is non-zero length), the UI
        ///             should display the param as a selection of radio button values.  Else it
        ///             should check HasMinMax() and create a slider or a textbox for the value,
        ///             based on the result.    </remarks>
        ///
        /// <returns>   The allowed values, or a zero-length or null array. </returns>
        ///-------------------------------------------------------------------------------------------------

        double[] AllowedValues();

        /// <summary>   Query if this IParam has a minimum and maximum value. </summary>
        ///
        /// <returns>   True if Min() and Max() provide the range of the value. </returns>
        ///-------------------------------------------------------------------------------------------------

        bool HasMinMax();

        
        /// <summary>   The current value of the IParam. </summary>
        ///
        /// <value> Value of the parameter. </value>
        ///-------------------------------------------------------------------------------------------------

        double Param { get; set; }

        /// <summary>   Gets the minimum value of the IParam. </summary>
        ///
        /// <returns>   The value of the IParam's minimum value. </returns>
        ///-------------------------------------------------------------------------------------------------

        double Min();

        /// <summary>   Gets the maximum value of the IParam. </summary>
        ///
        /// <returns>   The value of the IParam's maximum value. </returns>
        ///-------------------------------------------------------------------------------------------------

        double Max();

        /// <summary>   For filters that treat their parameters as logarithmic or otherwise
        ///             scaled, provides the scale so that the UI can represent the parameter
        ///             without understanding the underlying filter implementation. </summary>
        ///
        /// <returns>   The scale of the IParam. </returns>
        ///-------------------------------------------------------------------------------------------------

        double RepresentingScale();

    }
}
