/*
 * Smooths either prices or volumes with Utilities.GetTriangularAverages over length bars,
 * optionally shifts the result by offset bars, and publishes it as the single indicator. The
 * doVolume flag, set through the VolumeStudy accessors, chooses the input series in
 * GetStudyValues, so it must be set before Calculate runs.
 */
using System;

namespace valrinex.prochart.studies
{

public class TriangularMovingAverage : valrinex.prochart.studies.Study, valrinex.prochart.studies.VolumeStudy
{
    internal int length = 12;

    internal int offset = 0;

    internal bool doVolume = false;

    protected internal override void InitializeIndicators()
    {
        SetDefaultName(defaultName);
        AddIndicator(indicatorNames[0], 2);
        AddProperty(propertyNames[0], 12);
        AddProperty(propertyNames[1], 0);
        AddProperty(propertyNames[2], new PriceType(0));
    }

    /// <summary>
    /// Properties are read by position, so this order must match the AddProperty calls in
    /// InitializeIndicators: length, offset, then price type.
    /// </summary>
    public override void SetLocalParams(string s)
    {
        length = GetIntegerProperty(propertyNames[0]);
        offset = GetIntegerProperty(propertyNames[1]);
        SetPriceType(GetPriceTypeProperty(propertyNames[2]));
    }

    public override void Calculate()
    {
        double[] tma = valrinex.prochart.studies.Utilities.GetTriangularAverages(GetStudyValues
            (), length);
        // A zero offset skips the shift and keeps the averages as computed.
        if (offset != 0)
            tma = valrinex.prochart.studies.Utilities.OffsetArray(tma, offset);
        SetIndicatorValues(indicatorNames[0], tma);
    }

    public virtual bool GetDoVolume()
    {
        return doVolume;
    }

    public virtual double[] GetStudyValues()
    {
        if (doVolume)
            return dataHandler.GetUnGappedVolumes();
        else
            return dataHandler.GetUnGappedPrices();
    }

    public virtual void SetDoVolume(bool vol)
    {
        doVolume = vol;
    }
}
}
