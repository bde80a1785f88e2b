/*
 * Converts a bitmap into text by segmenting it into character samples and scoring each sample with
 * neural networks loaded from .nn files. The image reaches BM through BitmapImage, SetRegion or
 * LoadPictureBox, and SG is configured through the filter properties. Process runs ProcessGeneric
 * on the caller's thread and throws on failure, while Process_Start runs it on a new thread and
 * stores failures in ThreadError and ThreadErrorMessage. The worker and the caller share
 * mProgress, mAbort and the result fields: progress goes to 5, then 25, then up to 95, and reaches
 * 100 when the run ends. Results pass through AS, and when QuickVerify fails Text returns
 * DemoMessage and DemoResults holds a rendered image of the recognised text.
 */
namespace ELNEVIO
{
    #region Namespaces
    using System;
    using System.IO;
    using System.Data;
	using System.Drawing;
    using System.Collections;
	using System.Diagnostics;
	using System.Windows.Forms;
	using System.ComponentModel;
	using System.Threading;
	using System.Reflection;
	#endregion

	/// <summary>
	///  OCR component to convert images to text
	/// </summary>
	public sealed class ELNEVIO : System.ComponentModel.Component
	{
        #region Private Definitions
        
        #region Private Constants

        /// <summary>
        /// Progress percentages: 5 after the matrix and line filters, 20 more after segmentation,
        /// and up to 70 spread over the characters, so the loop reaches at most 95 before
        /// ProcessGeneric's finally block sets 100. PROGRESS_MODULO makes ComputeProgress update
        /// only on every tenth character.
        /// </summary>
        private const int PROGRESS_MATRIX = 5;
		private const int PROGRESS_SEGMENTATION = 20;
        private const int PROGRESS_REMAINDER = 70;
		private const int PROGRESS_MODULO = 10;
        #endregion

        #region Private Declarations

        /// <summary>
        /// Holds the worker started by the latest Process_Start call. A new call replaces it
        /// without waiting, and two workers running at once would write the same result and
        /// progress fields.
        /// </summary>
        public System.Threading.Thread Process_Thread = null;

        private FISEG.Segment SG = null;
		private DBG DB = null;
		private BMP BM = null;
		private Page PG = null;
		/// <summary>
		/// Stays null until ExtendedPictureBox is given a non-null box, and both LoadPictureBox
		/// overloads dereference it.
		/// </summary>
		public FIPIC.Render PictureBox;
        /// <summary>
        /// Created at field initialisation, so it exists before InitializeOCR runs. The same
        /// day-times-month number, between 1 and 372, is passed to every helper this class builds,
        /// and DBG receives this instance by reference.
        /// </summary>
        private AutoScaleImage AS = new AutoScaleImage(DateTime.Now.Day * DateTime.Now.Month);
        #endregion

        #region Private Variables

        /// <summary>
        /// The box comes from ExtendedPictureBox and the list view from SetListView2. The
        /// multi-network path passes the list view to PG by reference, and it stays null until
        /// SetListView2 passes its check.
        /// </summary>
        private System.Windows.Forms.PictureBox mPictureBox = null;
        private System.Windows.Forms.ListView mListView = null;

        /// <summary>
        /// Written by the processing thread and read through Progress from any thread. Within a run
        /// it only rises, from 0 to 100.
        /// </summary>
        private int mProgress = 0;

        /// <summary>
        /// Set by ProcessOneNetwork's switch and read by Analyze, so Analyze only works during a
        /// single-network run.
        /// </summary>
        private NetworkEngine mGenericNetwork;

        /// <summary>
        /// These are relative names, so File.Exists resolves them against the process's current
        /// directory unless a setter supplies a full path.
        /// </summary>
        private string mUpperCaseCharacterPathFile = "UpperCaseCharacters.nn";
        private string mLowerCaseCharacterPathFile = "LowerCaseCharacters.nn";
        private string mNumericCharacterPathFile = "NumericCharacters.nn";
        private string mSpecialCharacterPathFile = "SpecialCharacters.nn";

        /// <summary>
        /// Loaded on first use by VerifyCharacterFile and then kept for the life of the component.
        /// A later change to a file property does not reload a network that is already loaded.
        /// </summary>
        private NetworkEngine mUpperCaseCharacterNetwork = null;
        private NetworkEngine mLowerCaseCharacterNetwork = null;
        private NetworkEngine mNumericCharacterNetwork = null;
        private NetworkEngine mSpecialCharacterNetwork = null;

        /// <summary>
        /// Letters of the selected character sets, rebuilt at the start of every run. Its length
        /// chooses between the single-network and the multi-network path.
        /// </summary>
        private string mNetworks = "ULNS";
        private string mBitmapImageFile = "";
        /// <summary>
        /// Both start as 1x1 bitmaps rather than null. mDemoImage is replaced only when a run ends
        /// with QuickVerify failing, so DemoResults can still show an earlier run's image.
        /// </summary>
        private Bitmap mBitmap = new Bitmap(1, 1);
        private Bitmap mDemoImage = new Bitmap(1, 1);

        /// <summary>
        /// mText holds the recognised text or DemoMessage. mTextDemo holds an AS.Encrypt copy of
        /// the recognised text, which Chez and Chez2 decrypt. mTextCount holds the recognised
        /// length even after mText has been swapped for DemoMessage.
        /// </summary>
        private string mText = "";
        private string mTextDemo = "";
        private int mTextCount = 0;
        
        /// <summary>
        /// Stop flag read at the top of each character loop. Process_Start clears it, and so does
        /// ProcessGeneric when it runs without a thread.
        /// </summary>
        private bool mAbort = false;
        private bool mUpperCaseAnalyze = true;
        private bool mLowerCaseAnalyze = true;
        private bool mNumericAnalyze = true;
        private bool mSpecialCharacterAnalyze = true;
        /// <summary>
        /// SG receives these values only when the Brightness and Despeckle setters run.
        /// </summary>
        private int mBrightness = 7;
        private int mDespeckle = 1;
		/// <summary>
		/// mThreadProcessing chooses how ProcessGeneric reports a failure. When true, the message
		/// is stored here for the caller to poll; when false, the exception is thrown to the caller
		/// of Process.
		/// </summary>
		private bool mThreadError = false;
		private string mThreadErrorMessage = "";
		private bool mThreadProcessing = false;

        /// <summary>
        /// Collects Page.ReportItem entries while Statistics is on, from ReportItems or from
        /// PG.ReportItems. It is cleared at the start of each run and read by SetListView.
        /// </summary>
        private ArrayList mItemResults = new ArrayList();

        private bool mStatistics = false;
        /// <summary>
        /// Kept in step with SG.Deskew by the Deskew setter.
        /// </summary>
        private bool mDeskew = true;
        #endregion
        #endregion

        #region Public Enum
        public enum CharacterSet { UpperCase, LowerCase, Numeric, SpecialCharacters }
        #endregion

        #region Private Filer Stuff
        private System.ComponentModel.Container components = null;
        #endregion
        
        #region Constructors
        /// <summary>Create OCR ELNEVIO Component</summary>
        public ELNEVIO(System.ComponentModel.IContainer container)
		{
			// Registering with the container lets the container dispose this component along with
			// its other components.
			container.Add (this);

			InitializeComponent();
			// Runs after InitializeComponent and builds the helpers, so the filter setters, which
			// write to SG, work right after construction.
			InitializeOCR();

        }
		public ELNEVIO()
		{
			InitializeComponent();
			InitializeOCR();
		}
		#endregion

        #region Initialize Procedure
        /// <summary>Initialize OCR component</summary>
        private void InitializeOCR()
        {
            try
            {
                #region Create Instances to Objects
                // SG is created before BM and DB because both take it by reference. DB also takes
                // AS, which already exists from its field initialiser.
                PG  = new Page(DateTime.Now.Day * DateTime.Now.Month);
                SG = new FISEG.Segment(DateTime.Now.Day * DateTime.Now.Month);
                BM = new BMP(ref SG, DateTime.Now.Day * DateTime.Now.Month);
                DB = new DBG(ref AS, ref SG, DateTime.Now.Day * DateTime.Now.Month);

                #endregion

            }
            catch (System.Exception x)
            {
                // Only the message text of the original failure is carried into the new exception.
                throw new Errors.FI_LoadException("Error initializing ELNEVIO. " + x.Message);
            }
        }
        #endregion

        #region InitializeComponent Procedure
        private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
        #endregion

        #region Dispose Procedure
        /// <summary> Clean up any resources being used.</summary>
		protected override void Dispose( bool disposing )
        {
			// Managed cleanup runs only on the Dispose() path, not when called with disposing
			// false.
			if (disposing)
                if (components != null)
				    components.Dispose();
			
            base.Dispose (disposing);
		}
        #endregion

        #region Public Procedures

        #region Process Procedures
        /// <summary>Process bitmap using neural networks. Call Progress to detect process. Call Text to retrieve process results.</summary>
        /// <remarks>
        /// Make sure the network files have been set:
        ///     UpperCaseCharacterFile = "UpperCaseCharacters.nn";
        ///     LowerCaseCharacterFile = "LowerCaseCharacters.nn";
        ///     NumericCharacterFile   = "NumericCharacters.nn";
        ///     SpecialCharacterFile   = "SpecialCharacters.nn";
        /// </remarks>
        public Thread Process_Start()
        {
			#region Variable Definitions
			// Starts ProcessGeneric on a new thread and returns that thread at once. The flags are
			// reset here, on the caller's thread, so polling Progress or ThreadError right after
			// the call never shows the previous run's values. mThreadProcessing makes worker
			// failures land in ThreadError and ThreadErrorMessage instead of being thrown on a
			// thread with no handler. If the thread cannot be created or started, the error is
			// stored the same way and null is returned.
			System.Threading.Thread _Thread = null;
			#endregion
            #region Process 
            try
            {
                mAbort = false;
                SG.Abort = false;
                mProgress = 0;

				mThreadProcessing = true;
				mThreadError = false;
				mThreadErrorMessage = "";

                // The caller can treat the run as finished when Progress reaches 100 or the
                // returned thread ends.
                Process_Thread = new Thread(new ThreadStart(this.ProcessGeneric));
                Process_Thread.Start();
                _Thread = Process_Thread;

				return _Thread;
            }
            catch (System.Exception x)
            {
				mThreadError = true;
				mThreadErrorMessage  = "Error processing OCR. " + x.Message;
				return _Thread;
            }
            #endregion
        }

        public void Process_Abort(Thread pThread)
        {
			// The worker returns at its next character, leaves Text empty, and still sets Progress
			// to 100 in ProcessGeneric's finally block.
			mAbort = true;
			SG.Abort = true;
		}

        /// <summary>Process bitmap using neural networks. Call Progress to detect process. Call Text to retrieve process results.</summary>
        /// <remarks>
        /// Make sure the network files have been set:
        ///     UpperCaseCharacterFile = "UpperCaseCharacters.nn";
        ///     LowerCaseCharacterFile = "LowerCaseCharacters.nn";
        ///     NumericCharacterFile   = "NumericCharacters.nn";
        ///     SpecialCharacterFile   = "SpecialCharacters.nn";
        /// </remarks>
        public void Process()
        {
			#region Command-Line Process
			// Runs recognition on the caller's thread.
			try
			{
				// Setting this false makes ProcessGeneric throw instead of storing the error. That
				// exception is wrapped again below, so a failure in the multi-network path reaches
				// the caller as "Error processing OCR: Error processing OCR: Process(0): ...".
				mThreadProcessing = false;
				mThreadError = false;
				mThreadErrorMessage = "";

				// new process found, clear results
				ProcessGeneric();

			}
			catch (Exception x)
			{
				// After an abort the exception is swallowed, and the caller finds Text empty.
				if (!mAbort)
					throw new Errors.FI_Exception("Error processing OCR: " + x.Message);
                
            }
			#endregion
		}
		#endregion

        #region Query Methods
        /// <summary>
        /// i is a HashTableIndex from the segmentation table. ReducedSample returns the matrix
        /// whose string form is fed to the networks, and OriginalSample returns the one Check_Eye
        /// inspects.
        /// </summary>
        public FISEG.BitmapVector OriginalSample(int i)
		{
			return SG.HashedOriginalMatrix(i);
		}
        public FISEG.BitmapVector ReducedSample(int i)
		{
			return SG.HashedSampleMatrix(i);
		}
		public string OriginalSampleString(int i)
		{
			try
			{
				// Any failure here comes back as FI_Exception carrying the same message.
				return BM.OriginalSample(i).PrintRTF();
			}
			catch (Exception x)
			{
				throw new Errors.FI_Exception(x.Message);
			}
		}
		public string ReducedSampleString(int i)
		{
			try
			{
				return BM.ReducedSample(i).PrintRTF();
			}
			catch (Exception x)
			{
				throw new Errors.FI_Exception(x.Message);
            }
        }
        /// <summary>
        /// Searches SG.PageRowNumbers for the row whose ID equals pID and returns its character
        /// matrix as a bitmap. With no match the result is a new 1x1 bitmap, never null.
        /// </summary>
        public Bitmap DeskewRowImage(int pID)
        {
            try
            {
                #region Variable Initialization
                Bitmap _Bitmap = new Bitmap(1, 1);
                #endregion

                // Go thru collections and get the bitcharacter from the statistics
                foreach (FISEG.PageRowNumber _Row in SG.PageRowNumbers)
                {
                    if (_Row.ID == pID)
                    {
                        _Bitmap = _Row.CharacterMatrix.GetBitmap();

                        break;
                    }
                }
                return _Bitmap;
            }
            catch (System.Exception x)
            {
                throw new Errors.FI_Exception(x.Message);
            }
        }

        /// <summary>
        /// Rebuilds pListView from mItemResults, which is only filled while Statistics is on. A
        /// character item becomes a row whose text is its ID padded to six digits, so 42 gives
        /// "000042", followed by row, column, result, ASCII, X, Y, width and height. A
        /// non-character item, such as a word-gap marker from ReportItems, becomes a row holding a
        /// single space.
        /// </summary>
        public void SetListView(System.Windows.Forms.ListView pListView)
        {
            #region Variable Definitions

            int _Count = 0;
            ListViewItem oItem;
            Page.ReportItem _Item;
            #endregion

            _Count = mItemResults.Count;
            #region Initialize ListView
            // ListView.Clear removes the columns as well as the items, so the headers are
            // recreated through DB every time.
            pListView.Clear();
            DB.InitializeListView(pListView);
            DB.SetListViewHeadersOCR(pListView);
            #endregion

            for (int i = 0; i < _Count; i++)
            {
                _Item = (Page.ReportItem)mItemResults[i];
                if (_Item.IsCharacter)
                {
                    oItem = new ListViewItem(_Item.ID.ToString("000000"));

                    oItem.SubItems.Add(_Item.RowNumber.ToString());
                    oItem.SubItems.Add(_Item.ColumnNumber.ToString());
                    oItem.SubItems.Add(_Item.Results);
                    oItem.SubItems.Add(_Item.ASCII);
                    oItem.SubItems.Add(_Item.X.ToString());
                    oItem.SubItems.Add(_Item.Y.ToString());
                    oItem.SubItems.Add(_Item.Width.ToString());
                    oItem.SubItems.Add(_Item.Height.ToString());
                }
                else
                    oItem = new ListViewItem(" ");
                pListView.Items.Add(oItem);
            }
        }
        /// <summary>
        /// Stores pListView for the multi-network path, which fills it through PG.SetListView2 as
        /// each row finishes. When QuickVerify fails the method returns without storing anything,
        /// and mListView keeps its previous value.
        /// </summary>
        public void SetListView2(System.Windows.Forms.ListView pListView)
        {
            #region Registered
            if (!AS.QuickVerify())
            {
                return;
            }
            mListView = pListView;
            mListView.Clear();
            DB.InitializeListView(mListView);
            DB.SetListViewHeadersOCR2(mListView);
            #endregion
        }
        /// <summary>
        /// Crops mBitmap to the given rectangle and makes the crop the new BitmapImage. The size
        /// must be non-zero, the corner must lie inside the image, and the width and height must
        /// not exceed the image's own. The far edge is not checked, so on a 100x50 image the
        /// rectangle (90, 10, 20, 20) passes. Every failure, including a failed check, leaves as
        /// FI_LoadException prefixed "Error setting regions.".
        /// </summary>
        public void SetRegion(int pX, int pY, int pWidth, int pHeight)
        {
            #region Set Specified Region
			try
			{
				#region Validate
				if(mBitmap == null)
				{
					throw new Errors.FI_LoadException("Image does not exist. ");

				}
				if (pWidth == 0 || pHeight == 0 || pX < 0 || pY < 0 || pX > mBitmap.Width - 1  || pY > mBitmap.Height - 1 || pWidth > mBitmap.Width || pHeight > mBitmap.Height) 
				{
					throw new Errors.FI_LoadException("Invalid Region parameters. ");

				}

                #endregion

                #region Set Region
                Bitmap _Old = mBitmap;
				Rectangle _Region = new Rectangle(pX, pY, pWidth, pHeight);
				Bitmap _New = new Bitmap(_Region.Width, _Region.Height);
				Graphics G;

				G = Graphics.FromImage(_New);	
				// Copies the source rectangle to the origin of the new bitmap, measured in pixels.
				G.DrawImage(_Old, 0, 0, _Region, System.Drawing.GraphicsUnit.Pixel);
				G.Dispose();
				// Assigning through the property, rather than the field, hands the cropped bitmap
				// to BM.
				BitmapImage = _New;

                #endregion
			}
			catch (System.Exception x)
			{
				throw new Errors.FI_LoadException("Error setting regions. " + x.Message);
			}
            #endregion
        }

        /// <summary>
        /// Returns text only when pC is a Form whose name, control count, caption and tag equal
        /// fixed values, OrderID is "666", and pZ equals today's day times month times year. Any
        /// mismatch or failed cast ends in FI_LoadException "ELNEVIO is not registered." and
        /// nothing is returned. Otherwise the two AS checks choose the result, as traced in the
        /// finally block.
        /// </summary>
        public string Chez(object pC, int pZ, ref bool pV)
        {
            #region Check if Registered
            bool _Result = false;
            bool _Result2 = false;
            int _Code = -1;
            // When QuickVerify passes, _Text stays as this encrypted single space, and that is
            // what gets decrypted and returned.
            string _Text = AS.Encrypt(" ");

            pV = false;
            try
            {
                #region Check if OCR Page Object
                // An object that is not a Form fails the cast with InvalidCastException, and a
                // null pC gives a null form. Both end in the not-registered exception below.
                Form _Form = (Form)pC;
                if (_Form == null)
                {
                    throw new Errors.FI_LoadException("Invalid registration keys. ");
                }
                if (
                    (OrderID != "666") ||
                    (pZ != DateTime.Now.Day * DateTime.Now.Month * DateTime.Now.Year) ||
                    (_Form.Name.ToString().Trim() != "BribeDor") ||
                    (_Form.Controls.Count != 5) ||
                    (_Form.Text.ToString().Trim() != ("www.lumo.example" + "  " + "[Convert Image to Text]")) ||
                    (_Form.Tag.ToString().Trim() != ("This" + " " + "is" + " " + "an" + " " + "BribeDor" + " " +
                    "Application." + " " + "It" + " " + "is" + " " + "proprietary" + " " +
                    "software" + " " + "of www." + "lumo" + "." + "example" + ", " + "a" + " " + "division" + " " +
                    "of" + " " + "Lumo" + " " + "Imaging" + ", " + "and" + " " + "protected" + " " +
                    "by" + " " + "copyright." + " " + "Distribution" + " " + "of" + " " + "this" + " " +
                    "software" + " " + "in" + " " + "any" + " " + "form" + " " + "is" + " " + "a" + " " +
                    "violation" + " " + "of" + " " + "copyright."))
                    )
                {
                    throw new Errors.FI_LoadException("Invalid registration keys. ");
                }
                _Result = AS.QuickVerify();
                _Result2 = AS.Verify();

                #endregion
            }
            catch (System.Exception)
            {
                throw new Errors.FI_LoadException("ELNEVIO is not registered. ");
            }
            finally
            {
                #region Trial Version
                // QuickVerify false with Verify true gives code 1, both false give code 0, and
                // QuickVerify true gives code -1. Codes 0 and 1 return the last run's text from
                // mTextDemo, and only code 1 sets pV. This block also runs when the checks above
                // threw, but that exception still propagates and no value is returned.
                if (!_Result && _Result2 != false)
                {
                    _Code = 1;
                }
                else if (!_Result && !_Result2)
                {
                    _Code = 0;

                }
                else if (_Result)
                {
                    // Registered 
                    _Code = -1;
                }
                if (_Code >= 0)
                {
                    _Text = mTextDemo;
                }
                if (_Code == 1)  // If a converted, return true
                    pV = true;
                #endregion
            }
            return AS.Decrypt(_Text);
            #endregion
        }
        /// <summary>
        /// Follows the same scheme as Chez for a different host form. OrderID must be "777", the
        /// form needs 4 controls and 4 MDI children, and only the first 55 characters of its
        /// caption are compared. A caption shorter than 55 characters makes Substring throw, which
        /// is reported as not registered.
        /// </summary>
        public string Chez2(object pC, int pZ, ref bool pV)
        {
            #region Check if Registered
            bool _Result = false;
            bool _Result2 = false;
            int _Code = -1;
            string _Text = AS.Encrypt(" ");

            pV = false;
            try
            {
                #region Check if Multiple OCR Object
                Form _Form = (Form)pC;
                if (_Form == null)
                {
                    throw new Errors.FI_LoadException("Invalid registration keys. ");
                }
                if (
                    (AS.OrderID != "777") ||
                    (pZ != DateTime.Now.Day * DateTime.Now.Month * DateTime.Now.Year) ||
                    (_Form.Name.ToString().Trim() != "BribeDor") ||
                    (_Form.Controls.Count != 4) ||
                    (_Form.MdiChildren.Length != 4) ||
                    (_Form.Text.Substring(0,55) != ("OCRFolder" + " " + "-" + " " + "www.lumo.example" + " " +
                    "-" + " " + "Multiple Images to ASCII")) ||
                    (_Form.Tag.ToString().Trim() != ("This" + " " + "is" + " " + "an" + " " + "BribeDor" + " " +
                    "Application." + " " + "It" + " " + "is" + " " + "proprietary" + " " +
                    "software" + " " + "of www." + "lumo" + "." + "example" + ", " + "a" + " " + "division" + " " +
                    "of" + " " + "Lumo" + " " + "Imaging" + ", " + "and" + " " + "protected" + " " +
                    "by" + " " + "copyright." + " " + "Distribution" + " " + "of" + " " + "this" + " " +
                    "software" + " " + "in" + " " + "any" + " " + "form" + " " + "is" + " " + "a" + " " +
                    "violation" + " " + "of" + " " + "copyright."))
                    )
                {
                    throw new Errors.FI_LoadException("Invalid registration keys. ");
                }
                // When AS.Registered is true the outcome is forced to code 1, which returns
                // mTextDemo and sets pV, without calling QuickVerify or Verify.
                if (AS.Registered)
                {
                    _Result = false;
                    _Result2 = true;
                }
                else
                {
                    _Result = AS.QuickVerify();
                    _Result2 = AS.Verify();
                }

                #endregion
            }
            catch (System.Exception)
            {
                throw new Errors.FI_LoadException("ELNEVIO is not registered. ");
            }
            finally
            {
                #region Trial Version
                // Same mapping as in Chez: codes 0 and 1 return the decrypted mTextDemo, only code
                // 1 sets pV, and code -1 returns the decrypted single space.
                if (!_Result && _Result2 != false)
                {
                    _Code = 1;
                }
                else if (!_Result && !_Result2)
                {
                    _Code = 0;

                }
                else if (_Result)
                {
                    // Registered 
                    _Code = -1;
                }
                if (_Code >= 0)
                {
                    _Text = mTextDemo;
                }
                if (_Code == 1)  // If a converted, return true
                    pV = true;
                #endregion
            }
            return AS.Decrypt(_Text);
            #endregion
        }
        #endregion
        #endregion

        #region Private Procedures

        #region Process Procedures

        #region ProcessGeneric
        /// <summary>
        /// Shared body of both entry points. It clears the previous results, rebuilds PG, BM and
        /// DB, loads the networks, and then hands over to the single-network or multi-network path
        /// according to the selected sets.
        /// </summary>
        private void ProcessGeneric()
        {
			try
			{
                // Passing true makes GetTotalMemory wait for a full garbage collection before the
                // figure is written to the console, so every run begins with a collection.
                Console.WriteLine(GC.GetTotalMemory(true).ToString());

                // Cleared first so that an abort or a failure leaves empty results rather than the
                // previous run's.
                mText = "";
                mTextDemo = "";
                // Process_Start has already cleared the flags, so an abort that comes before this
                // line still stops the threaded run.
                if (!mThreadProcessing)
                {
                    mAbort = false;
                    SG.Abort = false;
                }
                mProgress = 0;

                #region Initialize Objects
                // PG, BM and DB are rebuilt for each run, but SG is kept, so the filter settings
                // forwarded to SG carry over between runs.
                PG = new Page(DateTime.Now.Day * DateTime.Now.Month);
                BM = new BMP(ref SG, DateTime.Now.Day * DateTime.Now.Month);
                DB = new DBG(ref AS, ref SG, DateTime.Now.Day * DateTime.Now.Month);
                #endregion

                // Report items from the last run are dropped here. VerifyNetworks then loads all
                // four networks whatever sets are selected, so a missing file for an unselected
                // set still fails the run.
                mItemResults.Clear();
				// verify network
				VerifyNetworks();

                #region Select Networks
                // With upper case and numeric selected the string becomes "UN" and the
                // multi-network path runs. A single letter such as "L" runs ProcessOneNetwork
                // instead.
                mNetworks = "";
                if (mUpperCaseAnalyze)
                {
                    mNetworks = mNetworks.Trim() + "U";
                }
                if (mLowerCaseAnalyze)
                {
                    mNetworks = mNetworks.Trim() + "L";
                }
                if (mNumericAnalyze)
                {
                    mNetworks = mNetworks.Trim() + "N";
                }
                if (mSpecialCharacterAnalyze)
                {
                    mNetworks = mNetworks.Trim() + "S";
                }
                if (mNetworks.Trim().Length == 0)
                {
                    // This error is reached only when all four character sets are switched off.
                    throw new Errors.FI_Exception("No CharacterSets selected. ");
                }
                else if (mNetworks.Trim().Length == 1)
                {
                    ProcessOneNetwork();
                }
                else
                {
                    ProcessMultipleNetworks();
                }
                #endregion

            }
			catch (Exception x)
			{
                #region Handle Exceptions
                #region User Abort
                // An abort hides the exception. Otherwise a synchronous run throws, and a threaded
                // run stores the message for ThreadError and ThreadErrorMessage.
                if (!mAbort)
                {
                    if (!mThreadProcessing)
                        throw new Errors.FI_Exception("Error processing OCR: " + x.Message);
                    else
                    {
                        mThreadError = true;
                        mThreadErrorMessage = "Error processing OCR. " + x.Message;
                    }
                }
                #endregion
                #endregion
            }
            finally
            {
                #region Completed
                // Runs after success, failure and abort alike, so Progress at 100 means the run
                // has finished, not that it succeeded.
                this.mProgress = 100;
                #endregion
            }
        }
        #endregion

        #region ProcessMultipleNetworks
        /// <summary>
        /// Scores each segment with every selected network and lets PG choose among their answers.
        /// Segments are visited in row, column and Merged order. A change of row closes the
        /// previous row in PG and opens the next one with that row's statistics, and a prefix space
        /// wider than the row's half space starts a new word. Only segments whose Merged value is
        /// -1 or 3 are added to PG, each with every network's best character and node value.
        /// PG.GetText supplies the final text.
        /// </summary>
        private void ProcessMultipleNetworks()
        {
            #region Variable Definitions
			string _Upper = "";
            string _Lower = "";
            string _Numeric = "";
            string _Special = "";

            double _UpperValue = 0;
            double _LowerValue = 0;
            double _NumericValue = 0;
            double _SpecialValue = 0;

            FISEG.RowStatistic _Row;
            string _InputPattern;
            int _HalfSpace = 0;
            int _RowNumber = 0;
            int _Merged = 0;
            int _PrefixSpace = 0;
            // Starts at -1 so the first segment counts as a new row. PG.ProcessRow is therefore
            // first called with -1, before any row exists.
            int _RowPreNumber = -1;
            int _HashTableIndex = 0;
            int _Count = 0;
            #endregion
			try
			{
				#region Clear
				PG.Clear();

                SG.CharacterList.Clear();
				#endregion

                #region Segmentation Phase
                // The segmentation steps run in this order: load the matrix, apply the horizontal
                // and vertical line filters with the current RemoveHorizontal and RemoveVertical
                // values, then collect the characters.
                SG.LoadSegmentMatrix();
				SG.FilterX(SG.RemoveHorizontal);
                SG.FilterY(SG.RemoveVertical);
                mProgress = PROGRESS_MATRIX;
                SG.GetAllCharacters_Dynamic_ScanHorizontal();
                mProgress = mProgress + PROGRESS_SEGMENTATION;
                #endregion

                #region Recognition Phase
                PG.SG = SG;
                // This sort fixes the visiting order that the row-change and word-gap logic below
                // depends on.
                SG.SegementDataView.Sort = "RowNumber, ColumnNumber, Merged ASC";
                // The limit applies at equality: with MaximumCharacters at 500, exactly 500
                // segments already fail the run.
                if (SG.SegementDataView.Count >= SG.MaximumCharacters)
                {
                    throw new Errors.FI_Exception("Maximum characters reached");
                }

				_Count = SG.SegementDataView.Count;
				int _SegmentNumber = 0;
                foreach (System.Data.DataRowView _Item in SG.SegementDataView)
                {
					if (mAbort) 
					{
						return;
					}
					#region Initialize Variables
					// A value of -1 and an empty string stand for sets that are not selected. Each
					// string is assigned only inside its own set's branch, so an unselected set
					// keeps "" for the whole run.
					_UpperValue = -1;
					_LowerValue = -1;
					_NumericValue = -1;
					_SpecialValue = -1;
					_HashTableIndex = (int)_Item["HashTableIndex"];
					_PrefixSpace = (int)_Item["PrefixSpace"];
					_RowNumber = (int)_Item["RowNumber"];
					_Merged = (int)_Item["Merged"];
					_SegmentNumber = _SegmentNumber + 1;
					#endregion

					#region Read Arrays
					// On a row change, the finished row is processed and, with Statistics on,
					// reported to mItemResults and to the list view from SetListView2, before the
					// next row begins.
					if (_RowNumber != _RowPreNumber)
					{
						#region Add Previous ELNEVIO Row
						PG.ProcessRow(_RowPreNumber);
	                    if (mStatistics)
		                {
			                PG.ReportItems(ref mItemResults, AS.QuickVerify());
				            PG.SetListView2(ref mListView, AS.QuickVerify());
		                }

                        #endregion
                        #region Add New Statistic
                        // SG.RowList is indexed by row number, so every RowNumber in the view
                        // needs an entry there.
                        _Row = (FISEG.RowStatistic)SG.RowList[_RowNumber];
                        _HalfSpace = _Row.HalfSpace;
						PG.AddRow(_HalfSpace, _Row.Height, _Row.TopBorder, _Row.BottomBorder,
							_Row.BorderMargin, _Row.BlackCountAverage);

                        // Resetting this stops the first character of a row from starting a second
                        // word, since AddWord has just opened one.
                        _PrefixSpace = -1;
                        PG.AddWord();
						#endregion
					}
					// With a half space of 4, a prefix space of 6 opens a new word and a prefix
					// space of 4 does not.
					if (_PrefixSpace > _HalfSpace)
					{
						PG.AddWord();
					}
					#endregion

					#region Analyze Character
					// The same trimmed pattern string is given to each selected network in turn.
					_InputPattern = SG.HashedSampleMatrix(_HashTableIndex).toString().Trim();
					if (mUpperCaseAnalyze)
					{ 
						mUpperCaseCharacterNetwork.NN.InputOneBitPatternToNetwork(_InputPattern);
						mUpperCaseCharacterNetwork.NN.ForwardPropagateInputPattern();
						_Upper = mUpperCaseCharacterNetwork.GetASCIIValue();
						_UpperValue = mUpperCaseCharacterNetwork.GetNodeValue();
					}
					if (mLowerCaseAnalyze)
					{
						mLowerCaseCharacterNetwork.NN.InputOneBitPatternToNetwork(_InputPattern);
						mLowerCaseCharacterNetwork.NN.ForwardPropagateInputPattern();
						_Lower = mLowerCaseCharacterNetwork.GetASCIIValue();
						_LowerValue = mLowerCaseCharacterNetwork.GetNodeValue();
					}
					if (mNumericAnalyze)
					{
						mNumericCharacterNetwork.NN.InputOneBitPatternToNetwork(_InputPattern);
						mNumericCharacterNetwork.NN.ForwardPropagateInputPattern();
						_Numeric = mNumericCharacterNetwork.GetASCIIValue();
						_NumericValue = mNumericCharacterNetwork.GetNodeValue();
					}
					if (mSpecialCharacterAnalyze)
					{
						mSpecialCharacterNetwork.NN.InputOneBitPatternToNetwork(_InputPattern);
						mSpecialCharacterNetwork.NN.ForwardPropagateInputPattern();
						_Special = mSpecialCharacterNetwork.GetASCIIValue();
						_SpecialValue = mSpecialCharacterNetwork.GetNodeValue();
					}
					// Only these Merged values become characters in PG. Other segments are still
					// run through the networks and still count toward progress.
					if (_Merged == -1 || _Merged == 3)
					{
						PG.AddCharacter(_HashTableIndex, (int)_Item["RowNumber"], (int)_Item["ColumnNumber"], 
							(int)_Item["Segment_X1"], (int)_Item["Segment_Y1"], (int)_Item["Segment_X2"], (int)_Item["Segment_Y2"], (int)_Item["Merged"],
                            (int)_Item["Dot"], (int)_Item["BlackCount"], (int)_Item["PrefixSpace"], _Upper, _UpperValue, _Lower, _LowerValue,
                            _Numeric, _NumericValue, _Special, _SpecialValue);

					}
					_RowPreNumber = _RowNumber;
					#endregion

					#region Compute Percent Complete
					// _SegmentNumber counts every visited segment, so progress reaches 95 on the
					// last one when the total is a multiple of ten.
					ComputeProgress(_SegmentNumber, _Count);
					#endregion

				}
				#region Must Do for Last Row
				// The last row has no later row change to close it, so it is closed here. With no
				// segments at all this call is ProcessRow(0).
				PG.ProcessRow(_RowNumber);	
                if (mStatistics)
                {
                    PG.ReportItems(ref mItemResults, AS.QuickVerify());
                    PG.SetListView2(ref mListView, AS.QuickVerify());
                }

                #endregion
                #endregion

                #region Get Text 
                // mTextDemo and mTextCount are taken from the recognised text before mText may be
                // replaced by DemoMessage, so Chez and Count still see the real result.
                mText = PG.GetText();
				mTextDemo = AS.Encrypt(mText);
                mTextCount = mText.Length;
                if (!AS.QuickVerify())
                {
                    mDemoImage = GetDemoBitmap(mText);
                    mText = DemoMessage;
                }
                #endregion
            }
			catch (Exception x)
			{
                #region User Canceled
                if (!mAbort)
                {
                    // The prefix "Process(0)" marks the multi-network path; ProcessOneNetwork uses
                    // "Process(1)".
                    throw new Errors.FI_Exception("Process(0): " + x.Message);
                }
                #endregion
            }
		}

        #endregion

        #region ProcessOneNetwork
        /// <summary>
        /// Recognises text with the one selected network and builds the text itself instead of
        /// through PG. The local functions share this method's variables and run in a fixed order
        /// for each segment: read the segment, start a line on a row change, run the network and
        /// Analyze, then append a space and the character. id_GetStatistics must run before
        /// _RowPreNumber is updated, because it compares the new row with the previous one.
        /// </summary>
        private void ProcessOneNetwork()
        {
            #region Variable Definitions
			string _Character = "";
			string _Results = "";
			int _HashTableIndex = 0;
			DataView _Segments;
			int _Merged = 0;
            FISEG.RowStatistic _Row;
            int _HalfSpace = 0;
            int _RowNumber = 0;
			int _RowPreNumber = 0;
            int _Count = 0;
            int _PrefixSpace = 0;
            int _ColumnNumber = 0;
            int X1 = 0;
            int Y1 = 0;
            int X2 = 0;
            int Y2 = 0;
            int iWidth = 0;
            int iHeight = 0;
            int iCount = 0;
            #endregion
            #region Internal Procedures

            #region id_GetBorders
            // Width and height count both border pixels, so X1 at 10 and X2 at 14 give a width of
            // 5. iCount counts every segment, merged or not, and drives both progress and the
            // first-segment test in id_GetText.
            void id_GetBorders(DataRowView pItem)
            {
                X1 = Convert.ToInt32(pItem["Segment_X1"]);
                Y1 = Convert.ToInt32(pItem["Segment_Y1"]);
                X2 = Convert.ToInt32(pItem["Segment_X2"]);
                Y2 = Convert.ToInt32(pItem["Segment_Y2"]);

                _PrefixSpace = (int)pItem["PrefixSpace"];
                _Merged = (int)pItem["Merged"];
                _HashTableIndex = Convert.ToInt32(pItem["HashTableIndex"]);
                _RowNumber = Convert.ToInt32(pItem["RowNumber"]);
                _ColumnNumber = Convert.ToInt32(pItem["ColumnNumber"]);
                
                iHeight = Y2 - Y1 + 1;
                iWidth = X2 - X1 + 1;
                iCount = iCount + 1;
            }
            #endregion
            #region id_GetStatistics

            // On a row change the row's half space is loaded and " \r\n" is appended. The first
            // segment also counts as a change, so the text starts with that marker. _PrefixSpace
            // is not reset here, so a wide gap before a row's first character also appends a space
            // after the break, which the final Replace removes.
            void id_GetStatistics()
            {
                if (_RowNumber != _RowPreNumber)
                {
                    _Row = (FISEG.RowStatistic)SG.RowList[_RowNumber];
                    _HalfSpace = _Row.HalfSpace;
                    _Results = _Results + " " + "\r\n";
                }
            }
            #endregion
            #region id_ProcessNetwork
            // Descriptions are reinitialised before every pattern, and the pattern is passed
            // untrimmed, unlike in the multi-network path.
            void id_ProcessNetwork()
            {
                mGenericNetwork.NN.InitializeNetworkDescriptions();
                mGenericNetwork.NN.InputOneBitPatternToNetwork(SG.HashedSampleMatrix(_HashTableIndex).toString());
                mGenericNetwork.NN.ForwardPropagateInputPattern();
                _Character = Analyze(_HashTableIndex, _Merged);
            }

            #endregion
            #region id_GetText

            // A gap wider than the half space appends one space and, with Statistics on, a blank
            // report item, except before the very first segment. A character is appended only when
            // it is non-blank and the segment's Merged value is -1 or 3.
            void id_GetText()
            {
                if (_PrefixSpace > _HalfSpace)
                {
                    _Results = _Results + " ";
                    if (mStatistics && iCount > 1)
                    {
                        ReportItems(0, -1, 0, 0, "", 0, 0, 0, 0);

                    }
                }
                if (_Character.Trim().Length > 0)
                {
                    if (_Merged == -1 || _Merged == 3)
                    { // Print only actual characters
                        _Results = _Results + _Character.Trim();
                    }
                }
            }
            #endregion

            #endregion

            try
			{
				// mNetworks is exactly one of these letters here, since ProcessGeneric builds it
				// only from U, L, N and S and calls this method only when its length is one.
				switch (mNetworks)
				{
					case "U":	// upper case
						mGenericNetwork = mUpperCaseCharacterNetwork;
						break;
					case "L":	// lower case
						mGenericNetwork = mLowerCaseCharacterNetwork;
						break;
					case "N":	// numeric case
						mGenericNetwork = mNumericCharacterNetwork;
						break;
					case "S":	// special character case
						mGenericNetwork = mSpecialCharacterNetwork;
						break;
				}

				#region Clear Arrays
                // A placeholder until the first row change reads the real statistics from
                // SG.RowList.
                _Row = new FISEG.RowStatistic();
				#endregion

				#region Clear
                PG.Clear();

                SG.CharacterList.Clear();
				#endregion

				#region Object Recognition
				SG.LoadSegmentMatrix();
                SG.FilterX(SG.RemoveHorizontal);
                SG.FilterY(SG.RemoveVertical);
                mProgress = PROGRESS_MATRIX;
                SG.GetAllCharacters_Dynamic_ScanHorizontal();
                mProgress = mProgress + PROGRESS_SEGMENTATION;

				#endregion

                PG.SG = SG;
                _Segments = SG.SegementDataView;
                _Count = _Segments.Count;
                if (SG.SegementDataView.Count >= SG.MaximumCharacters)
                {
                    throw new Errors.FI_Exception("Maximum characters reached");
                }
                _HalfSpace = 0;
                _RowNumber = 0;
                // A value of -1 makes the first segment start a line.
                _RowPreNumber = -1;
                _Merged = 0;
                _PrefixSpace = 0;
                _HashTableIndex = 0;
                _ColumnNumber = 0;

                X1 = 0;
                Y1 = 0;
                X2 = 0;
                Y2 = 0;
                iWidth = 0;
                iHeight = 0;
                _Results = "";
                foreach (DataRowView _Item in _Segments)
                {
                    if (mAbort)
                    {
                        return;
                    }

                    id_GetBorders(_Item);

                    id_GetStatistics();

                    id_ProcessNetwork();

                    // Updated before id_GetText, which does not read it; the next iteration's
                    // id_GetStatistics compares against it.
                    _RowPreNumber = _RowNumber;
                    id_GetText();

                    if (mStatistics)
                    {
                        // Called for every segment; ReportItems itself drops those whose Merged
                        // value is not -1 or 3.
                        ReportItems(_Merged, _HashTableIndex, _RowNumber, _ColumnNumber, _Character, X1, Y1, iWidth, iHeight);
                    }

                    ComputeProgress(iCount, _Count);
                }

				// Each Replace makes a single pass, so four spaces become two, not one. The second
				// Replace strips a space that follows a line break, such as one added by a gap at
				// the start of a row.
				_Results = _Results.Replace("  ", " ");
                _Results = _Results.Replace("\r\n ", "\r\n");
                mText = _Results;
				// As in the multi-network path, the encrypted copy and the count come from the
				// real text before the demo message may replace it.
				mTextDemo = AS.Encrypt(_Results);
                mTextCount = mText.Length;
                if (!AS.QuickVerify())
                {
                    mDemoImage = GetDemoBitmap(_Results);
                    mText = DemoMessage;
                }
            }
            catch (Exception x)
			{
                if (!mAbort)
                {
                    throw new Errors.FI_Exception("Process(1): " + x.Message);
                }
            }
		}
        #endregion
        #region ReportItems
        /// <summary>
        /// A negative pIndex adds a non-character marker, which SetListView shows as a blank row.
        /// Otherwise an item is added only when pMerged is -1 or 3. When QuickVerify fails the
        /// result and ASCII columns read "Demo", while the position and size are still recorded.
        /// </summary>
        public void ReportItems(int pMerged, int pIndex, int pRowNumber, int pColumnNumber, string pResults, int pX, int pY, int pWidth, int pHeight)
        {
            Page.ReportItem _Item;

            if (pIndex < 0)
            {
                _Item = new Page.ReportItem(false);
                mItemResults.Add(_Item);
                return;
            }
            if (pMerged == -1 || pMerged == 3)
            { // Add only actual characters
                _Item = new Page.ReportItem(true);
                _Item.ID = pIndex;
                _Item.RowNumber = pRowNumber;
                _Item.ColumnNumber = pColumnNumber;
                if (AS.QuickVerify())
                {
                    _Item.Results = pResults;
                    _Item.ASCII = PG.ToASCII(pResults);

                }
                else
                {
                    _Item.Results = "Demo";
                    _Item.ASCII = "Demo";
                }
                _Item.X = pX;
                _Item.Y = pY;
                _Item.Width = pWidth;
                _Item.Height = pHeight;
                mItemResults.Add(_Item);
            }
        }

        #endregion

        #region Analyze
        /// <summary>
        /// Picks the winning output of mGenericNetwork and its character. For the lower-case
        /// network, a segment with Merged 3 may only be "i" or "j". Any other winner is
        /// disqualified once and the next winner is returned without further checks, while an "i"
        /// or "j" from Merged -1 or 3 goes to Check_Eye. Other networks and other Merged values
        /// return the first winner unchanged.
        /// </summary>
        private string Analyze(int pIndex, int pMerged)
        {
            double _WinnerValue = 0;
            int _WinnerIndex = mGenericNetwork.NN.GetWinnerQualify(ref _WinnerValue);
            string _Results = mGenericNetwork.GetASCIIValue(_WinnerIndex);
            if (pMerged == -1 || pMerged == 3)
            {
                if (mGenericNetwork.NetworkType == NetworkEngine.NETWORK_LOWER_CASE_CHARACTERS)
                {
                    if (_Results != "i" && _Results != "j" && pMerged == 3)
                    {
                        mGenericNetwork.NN.SetWinnerDisqualify(_WinnerIndex);
                        _WinnerIndex = mGenericNetwork.NN.GetWinnerQualify(ref _WinnerValue);
                        _Results = mGenericNetwork.GetASCIIValue(_WinnerIndex);
                        return _Results;

                    }
                    else if (_Results == "i" || _Results == "j")
                    {
                        _Results = Check_Eye(_Results, pIndex);
                    }
                }
            }
            return _Results;
        }
        #endregion

        #region Check_Eye
        /// <summary>
        /// Chooses between "i" and "j" by inspecting the lower half of the original matrix of
        /// segment pIndex. Any exception returns lCharacter unchanged.
        /// </summary>
        private string Check_Eye(string lCharacter, int pIndex)
        {
            try
			{
                #region Variable Definitions
				bool _Connected = false;
                FISEG.BitmapVector _Matrix;
				int _Width, _Height, _HalfHeight, _TopMost, _LeftMost, _LeftMost2, _RightMost, _RightMost2;
				int _X = 0;
				int _Y = 0;
                #endregion

                #region Get Character Matrix
                _Matrix = SG.HashedOriginalMatrix(pIndex);
				_Width = _Matrix.Width;
				_Height = _Matrix.Height;
				// Convert.ToInt32 on a decimal rounds halves to even. A height of 7 gives 3.5 and
				// a start row of 4, while a height of 5 gives 2.5 and a start row of 2.
				_HalfHeight = Convert.ToInt32(_Height * 0.5m);
                #endregion
				_TopMost = 0;
				_LeftMost = _Width - 1;
				_LeftMost2 = _Width - 1;
				_RightMost = 0;
				_RightMost2 = 0;
				_Connected = false;

                #region Identify Extreme Edges
                // _TopMost becomes the column of the first inked pixel, scanning left to right, in
                // the first inked row at or below _HalfHeight. If no row is inked, the loop leaves
                // _X at _Width, or at 0 when there are no rows to scan.
                for (_Y = _HalfHeight; _Y < _Height; _Y++)
				{
					for (_X = 0; _X < _Width; _X++)
						if (_Matrix.GetIndexPixel(_X, _Y))
						{
							_Connected = true;
							break;
						}
					if (_Connected)
					{
						break;
					}
				}
				_TopMost = _X;
				_Connected = false;
				for (_Y = _HalfHeight; _Y < _Height; _Y++)
				{
					for (_X = _Width - 1; _X >= 0; _X--)
						if (_Matrix.GetIndexPixel(_X, _Y))
						{
							_Connected = true;
							break;
						}
					if (_Connected)
					{
						break;
					}
				}
				// _LeftMost ends as the smallest first-inked column over rows _HalfHeight to
				// _Height - 2. It starts at _Width - 1, so only a smaller column lowers it.
				for (_Y = _HalfHeight; _Y < _Height - 1; _Y++)
					for (_X = 0; _X < _Width; _X++)
						if (_Matrix.GetIndexPixel(_X, _Y))
						{
							if (_X < _LeftMost)
							{
								_LeftMost = _X;
								break;
							}
							else if (_X > _RightMost)
							{
								_RightMost = _X;
								break;
							}
							break;
						}
					
				for (_Y = _HalfHeight; _Y < _Height; _Y++)
					for (_X = _Width - 1; _X >= 0; _X--)
						if (_Matrix.GetIndexPixel(_X, _Y))
						{
							if (_X < _LeftMost2)
							{
								_LeftMost2 = _X;
								break;
							}
							else if (_X > _RightMost2)
							{
								_RightMost2 = _X;
								break;
							}
							break;
						}
                #endregion
                #region New
				// _Connected is set when some lower-half row has an inked pixel at or left of
				// _TopMost followed by a blank pixel before column _TopMost, that is, ink and then
				// a gap on the left side. Only the first inked pixel of each row is tested this
				// way.
				_Connected = false;
				int _XX = 0;
				for (_Y = _HalfHeight; _Y < _Height; _Y++)
				{
					for (_X = 0; _X <= _TopMost; _X++)
						if (_Matrix.GetIndexPixel(_X, _Y))
						{
							_XX = _X;
							while (_XX < _TopMost)
							{
								if (!_Matrix.GetIndexPixel(_XX, _Y))
								{
									_Connected = true;
									break;
								}
								else
								{
									_XX++;
								}
							}
							break; // break out of _X loop
						}
					if (_Connected)
					{
						break;
					}
				}
				#endregion
				// An "i" with such a gap becomes "j". A "j" whose first lower-half ink is not to
				// the right of the leftmost ink becomes "i". For example, if the first inked row
				// starts at column 3 and no later row starts further left, _TopMost and _LeftMost
				// are both 3, so "j" turns into "i".
				if (_Connected && lCharacter == "i" )
				{
					return "j";
				}
				if (_TopMost <= _LeftMost && lCharacter != "i")
				{
					return "i";
				}
				return lCharacter;
            }
			catch (Exception)
			{
				return lCharacter;
			}
        }
        #endregion

        #region VerifyNetworks
        /// <summary>
        /// Checks and loads the four networks in a fixed order. The first missing file stops the
        /// sequence, and the networks after it are not loaded.
        /// </summary>
        private void VerifyNetworks()
		{
			VerifyCharacterFile(NetworkEngine.NETWORK_UPPER_CASE_CHARACTERS, mUpperCaseCharacterPathFile);

			VerifyCharacterFile(NetworkEngine.NETWORK_LOWER_CASE_CHARACTERS, mLowerCaseCharacterPathFile);
			
			VerifyCharacterFile(NetworkEngine.NETWORK_NUMERIC_CHARACTERS, mNumericCharacterPathFile);

			VerifyCharacterFile(NetworkEngine.NETWORK_SPECIAL_CHARACTERS, mSpecialCharacterPathFile);
		}
        #endregion

        #region VerifyCharacterFile
        /// <summary>
        /// The file's existence is checked on every run, even for a network already loaded, but the
        /// file is read only while that network's field is still null. A missing file ends up as
        /// "Unable to load neural network file. File does not exist: name. ", because the inner
        /// exception is wrapped again below.
        /// </summary>
        private void VerifyCharacterFile(int pNetwork, string pFile)
        {
            try
            {
                #region Validate 
                if (!File.Exists(pFile))
                {
                    throw new Errors.FI_LoadException("File does not exist: " + pFile.Trim() + ". ");
                }
                #endregion

                #region UpperCase
                if (pNetwork == NetworkEngine.NETWORK_UPPER_CASE_CHARACTERS)
                {
                    if (mUpperCaseCharacterNetwork == null)
                    {
                        mUpperCaseCharacterNetwork = new NetworkEngine(DateTime.Now.Day * DateTime.Now.Month, pFile);
                    }
                }
                #endregion

                #region LowerCase
                if (pNetwork == NetworkEngine.NETWORK_LOWER_CASE_CHARACTERS)
                {
                    if (mLowerCaseCharacterNetwork == null)
                    {
                        mLowerCaseCharacterNetwork = new NetworkEngine(DateTime.Now.Day * DateTime.Now.Month, pFile);
                    }
                }
                #endregion

                #region Numeric
                if (pNetwork == NetworkEngine.NETWORK_NUMERIC_CHARACTERS)
                {
                    if (mNumericCharacterNetwork == null)
                    {
                        mNumericCharacterNetwork = new NetworkEngine(DateTime.Now.Day * DateTime.Now.Month, pFile);
                    }
                }
                #endregion

                #region SpecialCharacters
                if (pNetwork == NetworkEngine.NETWORK_SPECIAL_CHARACTERS)
                {
                    if (mSpecialCharacterNetwork == null)
                    {
                        mSpecialCharacterNetwork = new NetworkEngine(DateTime.Now.Day * DateTime.Now.Month, pFile);
                    }
                }
                #endregion

            }
            catch (System.Exception x)
            {
                throw new Errors.FI_LoadException("Unable to load neural network file. " + x.Message);
            }
        }


        #endregion

        #region GetDemoBitmap

        /// <summary>
        /// Draws pText in black on white in 12-point Courier New, at a size measured first on a
        /// throwaway 1x1 bitmap. Blank text gives a 1x1 bitmap instead.
        /// </summary>
        private Bitmap GetDemoBitmap(string pText)
        {
            #region Variables
            Bitmap _Bitmap = null;
            Graphics _Graphics = null;
            #endregion

            try
            {
                #region Validation
                if (pText.Trim().Length == 0)
                {
                    return new Bitmap(1, 1);
                }
                #endregion

                #region Compute Size
                Font lFont = new System.Drawing.Font("Courier New", 12);

                _Bitmap = new Bitmap(1, 1, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
                _Graphics = Graphics.FromImage(_Bitmap);
                SizeF _Size = _Graphics.MeasureString(pText, lFont);
                // The casts truncate, so a measured 123.7 by 18.4 becomes a bitmap of 123 by 18.
                int _Width = (int)_Size.Width;
                int _Height = (int)_Size.Height;
                _Graphics.Dispose();
                _Bitmap.Dispose();
                #endregion

                #region Initialize Objects 
                _Bitmap = new Bitmap(_Width, _Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
                _Graphics = Graphics.FromImage(_Bitmap);
                _Graphics.FillRectangle(new SolidBrush(System.Drawing.Color.White), new Rectangle(0, 0, _Width, _Height));
                _Graphics.DrawString(pText, lFont, new SolidBrush(System.Drawing.Color.Black), 0.0f, 0.0f);
                #endregion

                return _Bitmap;
            }
            catch (Exception x)
            {
                throw new Errors.FI_BitmapException("Unable to return Demo results. " + x.Message);
            }

        }

        #endregion

        #region Misc Method
        #region SetText
        /// <summary>Sets the code behind text property. Depends if registered or not.</summary>
		private void SetText(string pText)
		{
			// Null becomes empty, and mTextCount takes the trimmed length. When QuickVerify fails
			// the text is stored encrypted, and GetText reverses this.
			mText = pText;
			if (mText == null) mText = "";
			mTextCount = mText.Trim().Length;
			if (AS.QuickVerify())
			{
				mText = mText.Trim();
			}
			else
			{
				mText = AS.Encrypt(mText);
			}
        }
        #endregion

        #region GetText
        /// <summary>Gets the text results according to registration.</summary>
        private string GetText()
		{
			#region Variables
			// The counterpart of SetText: decrypts when QuickVerify fails, and turns a null result
			// into an empty string.
			string _Text;
			#endregion
			
			if (AS.QuickVerify())
			{
				_Text = mText;
			}
			else
			{
				_Text = AS.Decrypt(mText);
			}
			if (_Text == null) _Text = "";
			return _Text;
        }
        #endregion

        #region AddFolder 
        /// <summary> Returns the network file location as given.</summary>	
		private string AddFolder(string pFile)
		{
			// Paths are stored exactly as given, so relative names stay relative to the current
			// directory.
			return pFile;
		}	
        #endregion

        #region ComputeProgress
        /// <summary>
        /// Updates only on every tenth character. For 50 of 200 characters: 5 + 20 + 50 * 70 / 200
        /// = 25 + 17 = 42, with the integer division truncating 17.5. Multiplying before dividing
        /// keeps the integer result accurate, and the last character of a total that is a multiple
        /// of ten gives 95.
        /// </summary>
        private void ComputeProgress(int pCharacterCount, int pCharacterTotal)
		{
			#region Compute
			// Semi-Compute Progress
			if ((pCharacterCount % PROGRESS_MODULO == 0))
			{
				this.mProgress = PROGRESS_MATRIX + PROGRESS_SEGMENTATION + pCharacterCount * PROGRESS_REMAINDER / pCharacterTotal;
                if (mProgress > 100)
                    mProgress = 100;
            }
			#endregion
        }
        #endregion

        #region ToDouble
		// Returns value as a Double
        public double ToDouble(object value) 
		{
			 // Uses the invariant culture, so the string "1.5" gives 1.5 on any machine. Null
			 // throws ArgumentNullException before any conversion.
			 if (value == null) 
				 throw new ArgumentNullException("value");
			 return Convert.ToDouble(value, System.Globalization.CultureInfo.InvariantCulture); 
		}        
		#endregion

        #region Loading Image Bitmaps/PictureBox

        #region LoadPictureBox - Bitmap
        public void LoadPictureBox(Bitmap pBitmap)
		{
			// Needs ExtendedPictureBox to be set first. The Render's ImageOriginal becomes
			// BitmapImage, so BM receives it.
			PictureBox.LoadPictureBox(pBitmap);
			BitmapImage = PictureBox.ImageOriginal;
		}
        #endregion

        #region LoadPictureBox FileName
        public void LoadPictureBox(string pFileName)
		{
			// Same flow as the Bitmap overload, except that the Render loads the file.
			PictureBox.LoadPictureBox(pFileName);
			BitmapImage = PictureBox.ImageOriginal;

        }
        #endregion

        #endregion
        #endregion

        #endregion
        #endregion

        #region Properties

        #region Bitmap and Image Properties

        #region DeskewImage
        /// <summary>Returns a bitmap of the deskew image. This will help identify if the image is too high, low tilted, etc.
		/// </summary>
        [Browsable(false)]
        public Bitmap DeskewImage
		{
			get
			{
				// Read from SG on every access.
				return SG.DeskewBitmap;
			}
		}
        #endregion
        #region BitmapImage
        /// <summary>Bitmap image to be processed using OCR component. Resolution is depended on image .</summary>
        [Browsable(false)]
        public Bitmap BitmapImage
        {
			get
			{
				return mBitmap;
			}
			set
			{
                // A null value is stored, but BM.SetBitmap is not called for it.
                mBitmap = value;
				if(mBitmap != null)
                {
					BM.SetBitmap(mBitmap);
				}
			}
		}
        #endregion
        #region BitmapImageFile
        /// <summary>Bitmap image to be processed using OCR component. Resolution is depended on image .</summary>
        [Browsable(false)]
        public string BitmapImageFile
        {
			get
			{
				return mBitmapImageFile;
			}
			set
			{
				// Blank or whitespace names are ignored and keep the current image. Otherwise
				// mBitmap takes whatever BM.SetBitmapFile returns, without going through the
				// BitmapImage setter.
				if(value.Trim().Length > 0)
				{
					mBitmapImageFile = value;
					mBitmap = BM.SetBitmapFile(mBitmapImageFile);
				}
			}
		}
        #endregion
        #region ExtendedPictureBox
        /// <summary>
		/// Integrate a PictureBox control to the OCR Component. This provides crop and copy image functionality based on user mouse lasso selection.
        /// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Advanced) ]
        [Description("Integrate a PictureBox control to the OCR Component. This provides crop and copy image functionality based on user mouse lasso selection.")]
        [Category("Image")]
		public System.Windows.Forms.PictureBox ExtendedPictureBox
		{
			get
			{
				return mPictureBox;
			}
			// A new Render is created for the assigned box, and the old Render's mouse handlers
			// are taken off the old box. A null box leaves the existing Render in place.
			set
			{
				System.Windows.Forms.PictureBox tOldBox = mPictureBox;
				mPictureBox = value;
				if(mPictureBox != null)
				{
                    // Removing a new delegate for the same Render method works because delegates
                    // compare equal by target and method.
                    if (PictureBox != null && tOldBox != null)
                    {
                        tOldBox.MouseDown -= new MouseEventHandler(PictureBox.MouseDown);
                        tOldBox.MouseMove -= new MouseEventHandler(PictureBox.MouseMove);
                        tOldBox.MouseUp -= new MouseEventHandler(PictureBox.MouseUp);
                    }
                    PictureBox = new FIPIC.Render(DateTime.Now.Day * DateTime.Now.Month, value);
				}
			}
		}
        #endregion

		#region OCR Filters
        #region Brightness
		/// <summary>
		/// Brightness filter. Values are 1 to 9, 1 being the darkest and 9 the lightest. Used for grayscale and color images. If an image is too light use higher numbers to also 
		/// include the lighter pixels. If an image is too dark, then use lower numbers to exclude extraneous pixels.
		/// </summary>
		[Browsable(true)]
        [Description("Brightness filter. Values are 1 to 9, 1 being the darkest and 9 the lightest. Used for grayscale and color images. If an image is too light use higher numbers to also include the lighter pixels. If an image is too dark, then use lower numbers to exclude extraneous pixels.")]
		[Category("Filters")]
		public int Brightness
		{
			get
			{
				return mBrightness;
			}
			set
			{
				mBrightness = value;
				// Scaled by a tenth, so 7 becomes 0.7 in SG. The 1 to 9 range is not enforced
				// here.
				SG.Brightness = value * 0.1;
			}
		}
        #endregion
        #region Deskew  
        [Browsable(true)]
        [Description("Deskews image prior to processing.")]
        [Category("Filters")]
        public bool Deskew
        {
			get
			{
				return mDeskew;
			}
			set
			{
				mDeskew = value;
                // Only the SG flag changes; the segmentation run reads it from there.
                if (mDeskew)
                {
                    SG.Deskew = true;
                }
                else
                {
                    SG.Deskew = false;
                }
			}
		}
        #endregion
        #region Despeckle
        /// <summary>
		/// Minimum size of a character. All characters that contain pixels less than the Despeckle value will be ignored. Eliminates noise from darker images.
		/// </summary>
		[Browsable(true)]
        [Description("Minimum size of a character. All characters that contain pixels less than the Despeckle value will be ignored. Eliminates noise from darker images.")]
		[Category("Filters")]
		public int Despeckle
		{
			get
			{
				return mDespeckle;
			}
			set
			{
				mDespeckle = value;
                // Forwarded to SG unchanged.
                SG.Despeckle = value;
			}
		}

		#endregion
		#region MaximumCharacters
		/// <summary>
		/// Maximum number of characters to be processed on a page
		/// </summary>
		[Browsable(true)]
        [Description("Maximum number of characters to be processed on a page")]
		[Category("Filters")]
		public int MaximumCharacters
		{
			get
			{
				return SG.MaximumCharacters;
			}
			set
			{
				// Both processing paths compare against this value: a segment count equal to it or
				// above it fails the run.
				SG.MaximumCharacters = value;
			}
		}

		#endregion
		#region MaximumSize
		/// <summary>
		/// Maximum number of pixels to include in processing. All characters that contain pixels greater than the FilterMaximum value will be ignored. Elimates large letters, graphics, 
		/// lines, logo's, from being processed
		/// </summary>
		[Browsable(true)]
        [Description("Maximum number of pixels to include in processing. All characters that contain pixels greater than the FilterMaximum value will be ignored. Elimates large letters, graphics, lines, logo's, from being processed")]
		[Category("Filters")]
		public int MaximumSize
		{
			get
			{
				return SG.MaximumSize;
			}
			set
			{
				// Stored only in SG; the getter reads it back from there.
				SG.MaximumSize = value;
			}
		}

		#endregion
		#region MaximumWidth
		/// <summary>
		/// Maximum width of a character. Process only characters that are less than the MaximumWidth in pixels. Eliminates horizontal lines from being processed.
		/// </summary>
		[Browsable(true)]
        [Category("Filters")]
        [Description("Maximum width of a character. Process only characters that are less than the MaximumWidth in pixels. Eliminates horizontal lines from being processed.")]
		public int MaximumWidth
		{
			get
			{
				return SG.MaximumWidth;
			}
			set
			{
				// Stored only in SG; the getter reads it back from there.
				SG.MaximumWidth = value;
			}
		}
        #endregion
        #region MaximumHeight
        /// <summary>
		/// Maximum height of a character. Process only characters that are less than the MaximumHeight in pixels. Eliminates vertical lines from being processed.
		/// </summary>
		[Browsable(true)]
		[Category("Filters")]
        [Description("Maximum height of a character. Process only characters that are less than the MaximumHeight in pixels. Eliminates vertical lines from being processed.")]
		public int MaximumHeight
		{
			get
			{
				return SG.MaximumHeight;
			}
			set
			{
				// Stored only in SG; the getter reads it back from there.
				SG.MaximumHeight = value;
			}
		}

		#endregion
		#region RemoveHorizontal
		/// <summary>
		/// Minimum pixel width of horizontal lines. Eliminates horizontal lines less than or equal to the FileHorizonal value in width.
		/// </summary>
		[Browsable(true)]
		[Category("Filters")]
		[Description("Minimum pixel width of horizontal lines. Eliminates horizontal lines less than or equal to the FileHorizonal value in width.")]
		public int RemoveHorizontal
		{
			get
			{
				return SG.RemoveHorizontal;
			}
			set
			{
				// Passed to SG.FilterX at the start of every run.
				SG.RemoveHorizontal = value;
			}
		}
		#endregion
		#region RemoveVertical
		/// <summary>
		/// Minimum pixel height of vertical lines. Eliminates vertical lines less than or equal to the FileVertical value in height.
		/// </summary>
		[Browsable(true)]
		[Category("Filters")]
		[Description("Minimum pixel height of vertical lines. Eliminates vertical lines less than or equal to the FileVertical value in height.")]
		public int RemoveVertical
		{
			get
			{
				return SG.RemoveVertical;
			}
			set
			{
				// Passed to SG.FilterY at the start of every run.
				SG.RemoveVertical = value;
			}
		}

        #endregion

        #endregion

        #region Progress
        [Browsable(false)]
        public int Progress
        {
			get
			{
				// Read without a lock. Reading an int is atomic, so a poller sees either the old
				// value or the new one.
				return this.mProgress;
			}
		}
        #endregion 

		#region Abort
		/// <summary>
		/// Aborts writing and reading. 
		/// </summary>
		[Browsable(false)]
		public bool Abort
		{
			get
			{
				return mAbort;
			}
			set
			{
				// Sets only mAbort, whereas Process_Abort also sets SG.Abort.
				mAbort = value;
			}
		}

		#endregion 

		#region ThreadError
		[Browsable(false)]
		public bool ThreadError
		{
			get
			{
				// Applies to threaded runs; read it once Progress reaches 100 or the thread has
				// ended.
				return mThreadError;
			}
		}
		#endregion
		#region ThreadErrorMessage
		[Browsable(false)]
		public string ThreadErrorMessage
		{
			get
			{
				return mThreadErrorMessage;
			}
		}
		#endregion

		#region Statistics
		/// <summary>
		/// Integrate results to ListViews.
		/// </summary>
		[Browsable(false)]
        [Description("Integrate results to ListViews.")]
		[Category("Results")]
		public bool Statistics
		{
			get
			{
				return mStatistics;
			}
			set
			{
				// Read during processing. With it on, each run fills mItemResults and, in the
				// multi-network path, the list view stored by SetListView2.
				mStatistics = value;
			}
		}

		#endregion

		#region Copyright
		/// <summary>Returns module's copyright </summary>
		[Browsable(true)]
        [Description("Copyright")]
        [Category("License")]
        [DefaultValue("")]
		public string Copyright
		{
			get
			{
                return "Copyright Lumo Imaging, LLC 2006";
			}
		}

		#endregion
		#region Version
		/// <summary>Returns module's version </summary>
		[Browsable(true)]
        [Description("Version")]
        [Category("License")]
        [DefaultValue("")]
		public string Version
		{
			get
			{
				// Reports the version of the assembly that contains this class.
				return Assembly.GetExecutingAssembly().GetName().Version.ToString();
			}
		}

		#endregion
		#region ToString
		/// <summary>
		/// ToString method overriden to return the OCR text results. Requires a valid license.
		/// </summary>
		public override string ToString()
		{
			// Uses the same gate as Text.
			if (AS.QuickVerify()) 
				return mText;
			else
				return DemoMessage;
		}
        #endregion

        #region Text
        /// <summary> Text results of OCR. Returns a string.</summary>
		[Browsable(false)]
		public string Text
		{
			get
			{
				// QuickVerify is checked again on every read, and when it fails the fixed demo
				// message is returned whatever was recognised.
				if (AS.QuickVerify())
					return mText;
				else
					return DemoMessage;
			}
		}
		#endregion
		#region Count
		[Browsable(false)]
		public int Count
		{
			get
			{
				// Gives the length of the recognised text even when Text returns the demo message;
				// SetText stores the trimmed length instead.
				return mTextCount;
			}
		}

		#endregion
		#region DemoMessage
		[Browsable(false)]
		public string DemoMessage
		{
			get
			{
				// Built afresh on each read, and includes Version.
				return "The" + " " + "Demo" + " " + "version," + " " + Version + "," + " " + "of" + " " + "OCR" + " " + "Tools" + " " + ".Net" + " " + "Component" + " " + "will" + " " + "\r\n" + "display" + " " + "the" + " " + "processed" + " " + "text" + " " + "results" + " " + "to" + " " + "a" + " " + "readonly" + " " + "window." + " " + "\r\n" + "\r\n" + "The" + " " + "purchased" + " " + "version" + " " + "will" + " " + "output" + " " + "the" + " " + "processed" + " " + "text" + " " + "results" + " " + "\r\n" + "to" + " " + "a" + " " + "String.";
			}
		}
        #endregion
        #region DemoResults
        [Browsable(false)]
		public System.Drawing.Bitmap DemoResults
		{
			get
			{
				// Set at the end of a run only when QuickVerify fails. Otherwise the earlier
				// image, or the initial 1x1 bitmap, is returned.
				return mDemoImage;
			}
		}
		#endregion
		#endregion

		#region CharacterSet Properties

        #region AnalyzeUpperCaseCharacters
        [Browsable(true)]
        [Category("CharacterSets")]
        [DefaultValue(true)]
        [Description("Analyze Upper Case Characters.")]
        public bool AnalyzeUpperCaseCharacters
        {
            // Read at the start of each run to build mNetworks. The multi-network path also reads
            // these flags for every segment, so a change during a run alters which networks are
            // used from that point on.
            get { return mUpperCaseAnalyze; }
            set { mUpperCaseAnalyze = value; }
        } 
		#endregion
		
		#region AnalyzeLowerCaseCharacters
        [Browsable(true)]
        [Category("CharacterSets")]
        [DefaultValue("yes")]
        [Description("Analyze Lower Case Characters.")]
        public bool AnalyzeLowerCaseCharacters
        {
            get { return mLowerCaseAnalyze; }
            set { mLowerCaseAnalyze = value; }
        } 
		#endregion

		#region AnalyzeNumericCharacters
        [Browsable(true)]
        [Category("CharacterSets")]
        [DefaultValue("yes")]
        [Description("Analyze Numeric Characters.")]
        public bool AnalyzeNumericCharacters
        {
            get { return mNumericAnalyze; }
            set { mNumericAnalyze = value; }
        } 
		#endregion

		#region AnalyzeSpecialCharacters
        [Browsable(true)]
        [Category("CharacterSets")]
        [DefaultValue("yes")]
        [Description("Analyze Special Characters.")]
        public bool AnalyzeSpecialCharacters
        {
            get { return mSpecialCharacterAnalyze; }
            set { mSpecialCharacterAnalyze = value; }
        } 
		#endregion
		#endregion

		#region NetworkFiles Properties

		[Browsable(true)]
        [Category("NetworkFiles")]
        [DefaultValue("")]
        [Description("Location of UpperCaseCharacter neural network file.")]
        [Editor(typeof(System.Windows.Forms.Design.FileNameEditor), typeof(System.Drawing.Design.UITypeEditor))]
        public string UpperCaseCharacterFile
        {
            get { return mUpperCaseCharacterPathFile; }
            // A new path takes effect only for a network that is not yet loaded, because
            // VerifyCharacterFile keeps a network that is already loaded.
            set { mUpperCaseCharacterPathFile = this.AddFolder(value); }
        } 
		
		[Browsable(true)]
        [Category("NetworkFiles")]
        [DefaultValue("")]
        [Description("Location of LowerCaseCharacter neural network file.")]
        [Editor(typeof(System.Windows.Forms.Design.FileNameEditor), typeof(System.Drawing.Design.UITypeEditor))]
        public string LowerCaseCharacterFile
        {
            get { return mLowerCaseCharacterPathFile; }
            set { mLowerCaseCharacterPathFile = this.AddFolder(value); }
        } 

        [Browsable(true)]
        [Category("NetworkFiles")]
        [DefaultValue("")]
        [Description("Location of NumericCharacter neural network file.")]
        [Editor(typeof(System.Windows.Forms.Design.FileNameEditor), typeof(System.Drawing.Design.UITypeEditor))]
        public string NumericCharacterFile
        {
            get { return mNumericCharacterPathFile; }
            set { mNumericCharacterPathFile = this.AddFolder(value); }
        } 

		[Browsable(true)]
        [Category("NetworkFiles")]
        [DefaultValue("")]
        [Description("Location of SpecialCharacter neural network file.")]
        [Editor(typeof(System.Windows.Forms.Design.FileNameEditor), typeof(System.Drawing.Design.UITypeEditor))]
        public string SpecialCharacterFile
        {
            get { return mSpecialCharacterPathFile; }
            set { mSpecialCharacterPathFile = this.AddFolder(value); }
        } 
		#endregion

		#region Licenses Properties

        #region ProductName
        /// <summary>
        /// These registration properties read and write AS directly, and QuickVerify and the Chez
        /// checks use the values stored there.
        /// </summary>
        [Browsable(true)]
        [Category("Registration")]
        [DefaultValue("Standard")]
        [Description("Product Name")]
		public string ProductName
        {
            get
            {
                return AS.ProductName;
            }
            set
            {
                AS.ProductName = value;
            }

        }
		#endregion
		#region CustomerName
        [Browsable(true)]
        [Category("Registration")]
        [DefaultValue("Demo")]
        [Description("Registered Customer Name")]
        public string CustomerName
        {
            get
            {
                return AS.CustomerName;
            }
            set
            {
                AS.CustomerName = value;
            }
        }
        #endregion

        #region OrderID
        /// <summary>
        /// Chez compares this value with "666". Chez2 reads AS.OrderID and compares it with "777",
        /// which is the same stored value.
        /// </summary>
        [Browsable(true)]
        [Category("Registration")]
        [DefaultValue("")]
        [Description("Registered Order ID")]
        public string OrderID
        {
            get
            {
                return AS.OrderID;
            }
            set
            {
                AS.OrderID = value;
            }
        }
        #endregion

        #region RegistrationCodes
        [Browsable(true)]
        [Category("Registration")]
        [DefaultValue("")]
        [Description("RegistrationCodes")]
        public string RegistrationCodes
        {
            get
            {
                return AS.RegistrationCodes;
            }
            set
            {
                AS.RegistrationCodes = value;
            }
        }

		#endregion
        #endregion

		#endregion
	}

}
