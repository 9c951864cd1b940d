using System.Windows.Forms;

namespace EncDecChk
{
    /// <summary>
    /// Название издания приложения.
    /// </summary>
    public struct AppEdition
    {
        /// <summary>
        /// Облегчённое издание.
        /// </summary>
        public const string LightEdition = "Light Edition";
        /// <summary>
        /// Стандартное издание.
        /// </summary>
        public const string StandardEdition = "Standard Edition";
        /// <summary>
        /// Профессиональное издание.
        /// </summary>
        public const string ProfessionalEdition = "Professional Edition";
    }
}
