/*
 * Hands out one shared Windows Forms ColorDialog, created on the first GetInstance call and
 * returned on every later call, so settings left on it carry over between uses.
 */
namespace PRIRADEX.aws.SkinDesigner.CustomClasses
{
    public class ColorDialog
    {
        #region Fields

        private static System.Windows.Forms.ColorDialog _instance;

        #endregion

        #region Methods

        public static System.Windows.Forms.ColorDialog GetInstance()
        {
            if (_instance != null)
                return _instance;

            _instance = new System.Windows.Forms.ColorDialog();

            return _instance;
        }

        #endregion
    }
}
