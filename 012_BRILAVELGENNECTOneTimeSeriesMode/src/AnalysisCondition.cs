/*
 * Declares analysis condition kinds and the IAnalysisCondition contract, which pairs a Type string
 * with an AnalysisConditionType. Several enum members are aliases that share a value. For example,
 * MaxPosition equals Maximum (1) and MinPositionLocal equals LocalMinimum (4), so turning a value
 * back into a name may give either spelling.
 */
namespace BRILAVEL.GENNECT.One.TimeSeries.Model
{
    public enum AnalysisConditionType
    {
        Time = 0,
        Maximum = 1,
        Mimimum = 2,
        LocalMaximum = 3,
        LocalMinimum = 4,
        Level = 5,
        Window = 6,
        Variation = 7,
        Minimum = Mimimum,
        MaxPosition = Maximum,
        MinPosition = Mimimum,
        MaxInWidth = LocalMaximum,
        MinInWidth = LocalMinimum,
        MaxPositionLocal = LocalMaximum,
        MinPositionLocal = LocalMinimum,
    }

    public interface IAnalysisCondition
    {
        string Type { get; set; }
        AnalysisConditionType ConditionType { get; set; }
    }

    public enum SlopUpDown
    {
        Up = 0,
        Down = 1,
    }

    public enum VariationUpDown
    {
        Up = 0,
        Down = 1,
        Increase = Up,
        Decrease = Down,
    }

    public enum WindowInOut
    {
        In = 0,
        Out = 1,
        Outside = Out,
    }
}
