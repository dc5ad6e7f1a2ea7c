/*
 * Declares a contract for controls that take an edit state through SetEditState.
 */
using Belmeren.dss.Forms2;
namespace Belmeren.dss.Business
{
    /// <summary>
    ///     客先コントロールのインターフェースです。
    /// </summary>
    public interface ICustomerControl
    {
        void SetEditState(EditState state);
    }
}
