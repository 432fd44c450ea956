using System;

namespace WelvaLia
{
    public class BarCodeEventArgs : EventArgs
    {
        /// <summary>
        /// Any event raised without an explicit number reports that no error occurred.
        /// </summary>
        private readonly ErrorNumbers m_nErrorNumber = ErrorNumbers.errNoError;

		public BarCodeEventArgs(ErrorNumbers nErrorNumber) => 
			m_nErrorNumber = nErrorNumber;
        // End of BarCodeEventArgs.Constructor

        public ErrorNumbers ErrorNumber
        {
            get => m_nErrorNumber;
        } // End of BarCodeEventArgs.ErrorNumber.Property
    } // End of class BarCodeEventArgs
}
