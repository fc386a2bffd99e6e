using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Resources;
using System.Runtime.InteropServices;
using Microsoft.Win32;	//* used for Registry access (RegistryKey)

namespace AdapterInfo
{
	/// <summary>
	/// Summary description for Form1.
	/// </summary>
	public class Form1 : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button DisplayAdapterInfo;
		private System.Windows.Forms.TextBox AdapterInfoTextBox;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        //* To retrieve the Network adapter IP Address we define IP_Adapter_Addresses
        //* as a class matching the layout of the unmanaged structure, and prototype
        //* the API call below.

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)] 
		public class IP_Adapter_Addresses
		{
			/// <summary>
			/// PtrToStructure copies these fields by position. Their order and widths must match
			/// the unmanaged layout.
			/// </summary>
			public uint     Length;
			public uint     IfIndex;
			public IntPtr	Next;
			public IntPtr	AdapterName;				//* Using in code : PtrToStringAnsi(AdapterName)
			public IntPtr	FirstUnicastAddress;
			public IntPtr	FirstAnycastAddress;
			public IntPtr	FirstMulticastAddress;
			public IntPtr	FirstDnsServerAddress;
			public IntPtr	DnsSuffix;
			public IntPtr	Description;
			public IntPtr	FriendlyName;				//* Using in code : PtrToStringAuto(FriendlyName)
			
			/// <summary>
			/// SizeConst keeps this an inline 8-byte block, so the fields after it stay at the
			/// right offsets.
			/// </summary>
			[MarshalAs(UnmanagedType.ByValArray, SizeConst=8)] 
			public byte[]	PhysicalAddress;
                        
			public uint		PhysicalAddressLength;
			public uint		flags;
			public uint		Mtu;
			public uint		IfType;
			public uint     OperStatus;
			public uint		Ipv6IfIndex;
			public uint		ZoneIndices;
			public IntPtr	FirstPrefix;
        }
			
        [DllImport("Iphlpapi.dll")]			//* call the IP Helper API to get Adapter info		
		public static extern uint GetAdaptersAddresses(uint Family, uint flags, nint Reserved, nint PAdaptersAddresses, ref uint pOutBufLen);

        public Form1()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}		
		
		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(Form1));
			this.DisplayAdapterInfo = new System.Windows.Forms.Button();
			this.AdapterInfoTextBox = new System.Windows.Forms.TextBox();
			this.SuspendLayout();
			// 
			// DisplayAdapterInfo
			// 
			this.DisplayAdapterInfo.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.DisplayAdapterInfo.Location = new System.Drawing.Point(328, 160);
			this.DisplayAdapterInfo.Name = "DisplayAdapterInfo";
			this.DisplayAdapterInfo.Size = new System.Drawing.Size(128, 24);
			this.DisplayAdapterInfo.TabIndex = 0;
			this.DisplayAdapterInfo.Text = "Display Adapter Info";
			this.DisplayAdapterInfo.Click += new System.EventHandler(this.DisplayAdapterInfo_Click);
			// 
			// AdapterInfoTextBox
			// 
			this.AdapterInfoTextBox.BackColor = System.Drawing.Color.White;
			this.AdapterInfoTextBox.Location = new System.Drawing.Point(8, 8);
			this.AdapterInfoTextBox.Multiline = true;
			this.AdapterInfoTextBox.Name = "AdapterInfoTextBox";
			this.AdapterInfoTextBox.ReadOnly = true;
			this.AdapterInfoTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.AdapterInfoTextBox.Size = new System.Drawing.Size(448, 144);
			this.AdapterInfoTextBox.TabIndex = 1;
			this.AdapterInfoTextBox.Text = "";
			// 
			// Form1
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(464, 192);
			this.Controls.Add(this.AdapterInfoTextBox);
			this.Controls.Add(this.DisplayAdapterInfo);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.Name = "Form1";
			this.Text = "Display System Adapter Info";
			this.Load += new System.EventHandler(this.Form1_Load);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
        static void Main() 
		{
			Application.Run(new Form1());
		}

		#region Retrieve adapter info

		private void DisplayAdapterInfo_Click(object sender, System.EventArgs e)
		{
			//* declarations for API call
            nint bufPtr;

            bool bAnswer = false;
			uint AdaptersStructureSize = 100;
	
            //*
            //* GetAdapter information using the API call: GetAdaptersAddresses
            //*

            bufPtr = Marshal.AllocHGlobal(100);
            uint ret = GetAdaptersAddresses(0, 0,
                                (nint)0, bufPtr,
                                ref AdaptersStructureSize);	

			// 111 means the buffer was too small. The call has already written the needed byte
			// count into AdaptersStructureSize, so the buffer is reallocated to that size and the
			// call is tried once more. If the retry also fails, ret stays nonzero and the loop
			// below never runs.
			if (ret == 111)
			{
                //*
                //* getting here means that we hit the request for more memory
			    //* returned "ERROR_BUFFER_OVERFLOW"
                //*
				Marshal.FreeHGlobal (bufPtr);
                bufPtr = Marshal.AllocHGlobal((int)AdaptersStructureSize);
				ret = GetAdaptersAddresses(0, 0,
                                    (nint)0, bufPtr,
                                    ref AdaptersStructureSize);	
			}	

			//*
			//* by this point, we should have [ret = 0] indicating that our API call
			//* succeeded and the data is now in the structure
			//*

			IP_Adapter_Addresses MyStructure = new IP_Adapter_Addresses();
			
			//* copy the pointer
			IntPtr pStructure = (ret == 0) ? bufPtr : IntPtr.Zero;	
			
			// Each entry lives inside bufPtr and Next points to the following entry in the same
			// buffer. A zero Next ends the walk.
			while (pStructure != IntPtr.Zero)
			{
                //* Transfer the data
				Marshal.PtrToStructure (pStructure, MyStructure);	

                string adapterName = Marshal.PtrToStringAnsi(MyStructure.AdapterName);         //* assign the PTR address to a string
				string friendlyName = Marshal.PtrToStringAuto(MyStructure.FriendlyName);
					

                string PhysAddr = string.Empty;
				// Formats the first six of the eight bytes, with a colon between bytes but none
				// after the last. For example, 00 1A 2B 3C 4D 5E gives "00:1A:2B:3C:4D:5E".
				for (int i = 0; i < 6; i++)
				{
					PhysAddr += string.Format("{0:X2}", MyStructure.PhysicalAddress[i]);
					if (i < 5) PhysAddr += ":";
				}

				//* The adapters are located in the registry
				//* Key = HKEY_LOCAL_MACHINE, Subkey = SYSTEM\CurrentControlSet\Services\Tcpip\Parameters\Interfaces\($theGUID) 
					
				RegistryKey ParentKey = Registry.LocalMachine;
                RegistryKey InterfacesKey = ParentKey.OpenSubKey("SYSTEM\\CurrentControlSet\\Services\\Tcpip\\Parameters\\Interfaces");
					
				// AdapterName is the subkey name under Interfaces. An adapter with no such subkey
				// prints nothing at all.
				RegistryKey AdaptersIP = InterfacesKey.OpenSubKey(adapterName);
					
				if (AdaptersIP != null)
				{
					//* inside the sub key are the values of the adapters from the structure
					//* values we may be interested in using.
									
					string DHCPcheck = (string)AdaptersIP.GetValue("DhcpIPAddress");
					
					// A present DhcpIPAddress means a leased address. Otherwise IPAddress is a
					// string array with one line per entry.
					if (DHCPcheck != null)
					{
						//* this machine is a DHCP client, assign the DHCP value to the string
						string DHCPvalue = (string)AdaptersIP.GetValue("DhcpIPAddress", AdaptersIP);

						// Text is appended and never cleared, so each click adds another copy of
						// the list.
						AdapterInfoTextBox.Text += "Network adapter: " + friendlyName.ToString() + "\r\n";
						AdapterInfoTextBox.Text += "IP Address: " + DHCPvalue + "\r\n";
						AdapterInfoTextBox.Text += "MAC Address: " + PhysAddr + "\r\n\r\n";
						bAnswer = true;
					}
					else
					{
						//* not a DHCP client, but we'll get the IP address like DHCP
						//* IP address is an array, so you have to walk the tree
						//* (an empty one where the key holds no IPAddress either, e.g. a lease still pending)
						string [] sArray = (string []) AdaptersIP.GetValue("IPAddress", new string [0]);

						AdapterInfoTextBox.Text += "Network adapter: " + friendlyName.ToString() + "\r\n";
						for (int i = 0 ; i < sArray.Length; i++ )
						{
							AdapterInfoTextBox.Text += "IP Address: " + sArray[i] + "\r\n";
							bAnswer = true;
						}
						AdapterInfoTextBox.Text += "MAC Address: " + PhysAddr + "\r\n\r\n";

					}
					AdaptersIP.Close();
				}
				InterfacesKey.Close();
					
				//* move on to the next adapter in the list
				pStructure = MyStructure.Next;
			}

			// The buffer is freed only after the walk because every Next pointer refers into it.
			Marshal.FreeHGlobal(bufPtr);
				
			// Set only when at least one address line was written.
			if (bAnswer == false)
			{
				AdapterInfoTextBox.Text += "No network adapters configured/present\r\n";
			}				
		}
		#endregion

		private void Form1_Load(object sender, System.EventArgs e)
		{
		}
    }
}
