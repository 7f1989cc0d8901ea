/*
 * Wires up the harmonics wave screen: Initialize builds a DataViewerModel, makes a
 * HarmonicsWaveController that receives the view and model through Initiate, then registers that
 * controller with the view and with the model through the base class's AddController2View and
 * AddController2Model.
 */
using BRILAVEL.GENNECT.One.TimeSeries.Controller;
using GENNECTXHelper;
using BRILAVEL.GENNECT.One.TimeSeries.Model;

namespace BRILAVEL.GENNECT.One.TimeSeries.Helper
{
    /// <summary>
    /// 高調波波形　コンポーネント構築クラス
    /// </summary>
    public class FactoryHarmonicsWave : IFactory
    {
        /// <summary>
        /// コンポーネントを初期化
        /// </summary>
        /// <param name="view"></param>
        public override void Initialize(IView view)
        {
            // Order matters: the model is made before the controller, whose Initiate takes it, and
            // both exist before either registration call runs.
            IModel model = CreateModel();
            IController controller = CreateController(view, model);
            base.AddController2View(controller, view);
            base.AddController2Model(controller, model);
        }

        /// <summary>
        /// コントローラ作成
        /// </summary>
        /// <param name="view"></param>
        /// <param name="model"></param>
        /// <returns></returns>
        protected override IController CreateController(IView view, IModel model)
        {
            IController controller1 = new HarmonicsWaveController();
            controller1.Initiate(view, model);

            return controller1;
        }

        /// <summary>
        /// モデル作成
        /// </summary>
        /// <returns></returns>
        protected override IModel CreateModel()
        {
            IModel model = new DataViewerModel();
            return model;
        }
    }
}
