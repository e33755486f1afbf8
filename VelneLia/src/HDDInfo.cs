using System;
using System.Management;
using System.Collections;

namespace VelneLia
{
	public class HardDrive
	{
		
		private string model;
		private string type;
		private string serialNo;

		public string Model
		{
			get
			{
				return this.model;
			}

			set
			{
				this.model = value;
			}
		}

		public string Type
		{
			get
			{
				return this.type;
			}

			set
			{
				this.type = value;
			}
		}

		public string SerialNo
		{
			get
			{
				return this.serialNo;
			}

			set
			{
				this.serialNo = value;
			}
		}
	}


	public class HDDInfo
	{
		public ArrayList hdCollection;		

		//Get System HDD Serial Number
		public string GetHDDSerialNumber(string drive)
		{
			//check if the user provided the drive letter
			//if not default to "C"
			if(drive == "" || drive == null)
			{
				drive = "C";
			}

			//create our ManagementObject, passing it 
			//the drive letter to the DevideID using WQL

			ManagementObject disk = 
				new ManagementObject("win32_logicaldisk.deviceid=\"" + drive + ":\"");

			//bind our management object
			disk.Get();

			//return the serial number
			return disk["VolumeSerialNumber"].ToString();
		}

		public HDDInfo()
		{
			
		}

		public void GetHDDInfo()
		{
			this.hdCollection = new ArrayList();
			ArrayList deviceIDs = new ArrayList();
			int index;
			HardDrive hd;

			ManagementObjectSearcher driveQry = 
				new ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive");

			foreach(ManagementObject drive in driveQry.Get())
			{
				hd = new HardDrive();
				hd.Model = drive["Model"].ToString();
				hd.Type = drive["InterfaceType"].ToString();
				this.hdCollection.Add(hd);
				deviceIDs.Add(drive["DeviceID"].ToString());
			}
			
			ManagementObjectSearcher serialQry = 
				new ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia");

			// Each medium belongs to the drive whose DeviceID is its Tag.
			foreach(ManagementObject drive in serialQry.Get())
			{
				index = deviceIDs.IndexOf(drive["Tag"].ToString());
				if(index == -1) continue;
				hd = (HardDrive)this.hdCollection[index];

				if(drive["SerialNumber"] == null)
				{
					hd.SerialNo = "None";
				}
				else
				{
					hd.SerialNo = drive["SerialNumber"].ToString();
				}
			}
		}
	}
}
