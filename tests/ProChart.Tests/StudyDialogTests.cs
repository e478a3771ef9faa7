using System.Drawing;
using System.Windows.Forms;
using NUnit.Framework;
using valrinex.prochart;
using valrinex.prochart.studies;
using valrinex.prochart.ui;

namespace ProChart.Tests
{
    [TestFixture, Apartment(System.Threading.ApartmentState.STA)]
    public class StudyDialogTests
    {
        /// <summary>
        /// The study properties dialog, opened as a legend's double-click opens it, keeps its size
        /// when it packs again and fits its Done button; Done gives the study the period typed.
        /// </summary>
        [Test]
        public void StudyPropertiesKeepTheirSizeAndDoneSetsTheNewPeriod()
        {
            ChartPanel panel = ChartFixture.Chart(new double[152]);
            panel.DoCommand("STA;0;SimpleMovingAverage;20;0;0");
            Study sma = panel.innerChart.GetStudy(0);
            IndividualStudyDialog dialog = new IndividualStudyDialog(panel, null);
            dialog.SetCurrentStudy(sma);
            Size shown = Size.Empty, repacked = Size.Empty;
            Rectangle done = Rectangle.Empty;
            dialog.netForm.Shown += (s, e) =>
            {
                shown = dialog.netForm.ClientSize;
                dialog.Pack();
                repacked = dialog.netForm.ClientSize;
                Control button = dialog.doneButton.netControl;
                done = dialog.netForm.RectangleToClient(button.RectangleToScreen(button.ClientRectangle));
                dialog.fields[0].SetText("10");
                dialog.doneButton.netButton.PerformClick();
            };
            dialog.SetVisible(true);

            Assert.AreEqual(shown, repacked);
            Assert.IsTrue(new Rectangle(Point.Empty, shown).Contains(done), "Done at " + done + " in " + shown);
            Assert.Less(shown.Width, 600);
            Assert.AreEqual(10, sma.GetPropertyValues()[0]);
        }

        /// <summary>
        /// A chart pattern value that does not parse keeps the pattern's value, and the values
        /// after it stay with their own properties.
        /// </summary>
        [Test]
        public void PatternDoneKeepsAValueThatDoesNotParseAndTheNextInItsPlace()
        {
            ChartPanel panel = ChartFixture.Chart(new double[152]);
            panel.DoCommand("CHP;0;SpikeTop;7;40;0;-1");
            Study pattern = panel.innerChart.GetChartPattern(0);
            ChartPatternDialog dialog = new ChartPatternDialog(panel, null);
            dialog.SetCurrentPattern((valrinex.prochart.studies.patterns.ChartPattern)pattern);
            dialog.fields[0].SetText("-");
            dialog.fields[1].SetText("30");
            dialog.ActionPerformed(new net.awt.events.ActionEvent(dialog.doneButton, net.awt.events.ActionEvent.ACTION_PERFORMED, ""));
            Assert.AreEqual(7, pattern.GetPropertyValues()[0]);
            Assert.AreEqual(30, pattern.GetPropertyValues()[1]);
        }

        /// <summary>
        /// The study properties dialog likewise keeps a value that does not parse and applies the
        /// next value to its own property.
        /// </summary>
        [Test]
        public void StudyDoneKeepsAValueThatDoesNotParseAndTheNextInItsPlace()
        {
            ChartPanel panel = ChartFixture.Chart(new double[152]);
            panel.DoCommand("STA;0;SimpleMovingAverage;20;0;0");
            Study sma = panel.innerChart.GetStudy(0);
            IndividualStudyDialog dialog = new IndividualStudyDialog(panel, null);
            dialog.SetCurrentStudy(sma);
            dialog.fields[0].SetText("-");
            dialog.fields[1].SetText("5");
            dialog.ActionPerformed(new net.awt.events.ActionEvent(dialog.doneButton, net.awt.events.ActionEvent.ACTION_PERFORMED, ""));
            Assert.AreEqual(20, sma.GetPropertyValues()[0]);
            Assert.AreEqual(5, sma.GetPropertyValues()[1]);
        }

        /// <summary>
        /// An extra-indicators panel with no study takes a picked style without failing.
        /// </summary>
        [Test]
        public void ExtraIndicatorStyleCanBePickedWithNoStudy()
        {
            MetaIndicatorPanel meta = new MetaIndicatorPanel();
            Assert.DoesNotThrow(() => meta.indicatorStyleComboBox.SetSelectedIndex(1));
        }

        /// <summary>
        /// The custom colour chosen from the study properties' down colour row gives the line its
        /// down colour and leaves its main colour as it was.
        /// </summary>
        [Test]
        public void CustomColourFromTheDownColourRowSetsTheDownColour()
        {
            ChartPanel panel = ChartFixture.Chart(new double[152]);
            panel.DoCommand("STA;0;SimpleMovingAverage;20;0;0");
            Study sma = panel.innerChart.GetStudy(0);
            Indicator line = (Indicator)sma.GetIndicators()[0];
            net.awt.Color main = line.GetColor();
            IndividualStudyDialog dialog = new IndividualStudyDialog(panel, null);
            dialog.SetCurrentStudy(sma);
            // As the down colour row's Custom label sets up the shared colour dialog.
            valrinex.prochart.ui.color.ColorPickerDialog custom = new valrinex.prochart.ui.color.ColorPickerDialog(panel.innerChart.styleConstants);
            custom.SetValues(dialog.indicatorEditor.dnColorPicker);
            custom.SetColor(net.awt.Color.green);
            custom.ActionPerformed(new net.awt.events.ActionEvent(custom.okButton, net.awt.events.ActionEvent.ACTION_PERFORMED, ""));
            Assert.AreEqual(net.awt.Color.green, line.GetDownColor());
            Assert.AreEqual(main, line.GetColor());
        }

        /// <summary>
        /// A combo box given its row count before its items opens that many rows once they are in.
        /// </summary>
        [Test]
        public void ComboRowCountSetBeforeItsItemsHoldsForTheItems()
        {
            net.swing.JComboBox combo = new net.swing.JComboBox();
            combo.SetMaximumRowCount(8);
            for (int i = 0; i < 12; i++)
                combo.AddItem("Item " + i);
            Assert.AreEqual(8 * combo.netCombo.ItemHeight, combo.netCombo.DropDownHeight);
        }

        /// <summary>
        /// Editing a saved time alert whose vertical line is on the chart: turning it into a
        /// price-against-value condition gives the value operand instead of an invalid cast.
        /// </summary>
        [Test]
        public void TimeAlertOnAVerticalLineCanBeChangedToAValueCondition()
        {
            ChartPanel panel = ChartFixture.Chart(new double[152]);
            ConditionSetDialog dialog = new ConditionSetDialog(panel, new net.swing.JFrame("Chart"), false);
            valrinex.prochart.tools.FixedVerticalLine line = new valrinex.prochart.tools.FixedVerticalLine(new System.DateTime(2023, 3, 1), net.awt.Color.black, 0, 1, panel.innerChart, "Time");
            valrinex.prochart.alerts.Condition condition = new valrinex.prochart.alerts.Condition(panel.innerChart.priceWindow, line);
            condition.measurable1 = new valrinex.prochart.alerts.MeasurableDate();
            ConditionSetDialog.ConditionEditorPanel editor = (ConditionSetDialog.ConditionEditorPanel)dialog.GetConditionEditor(condition);
            editor.measurableOneMenu.SetSelectedItem(Strings.GetString("ConditionSetDialog.price"));
            editor.measurableTwoMenu.SetSelectedItem(Strings.GetString("ConditionSetDialog.value"));
            Assert.IsInstanceOf<valrinex.prochart.alerts.MeasurableValue>(condition.measurable2);
            dialog.Dispose();
        }
    }
}
