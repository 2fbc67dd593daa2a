-- Chip database: the tables of the typed ChipDBDataSet (Bridalio.Hardware) and a few MCS-51 chips.
-- Chip also holds ReadChipOptionsID and the two default flags the programmer front end reads.
PRAGMA foreign_keys = OFF;
BEGIN TRANSACTION;

CREATE TABLE Manufacturer (ManufacturerID INTEGER PRIMARY KEY NOT NULL, Name TEXT);
CREATE TABLE Technology (TechnologyID INTEGER PRIMARY KEY NOT NULL, Name TEXT);
CREATE TABLE Package (PackageID INTEGER PRIMARY KEY NOT NULL, Name TEXT);
CREATE TABLE Adapter (AdapterID INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL, Name TEXT);
CREATE TABLE SupportState (SupportStateID INTEGER PRIMARY KEY NOT NULL, Name TEXT, Usable BOOLEAN);
CREATE TABLE Programmer (ProgrammerID INTEGER PRIMARY KEY NOT NULL, Name TEXT, SocketPins SMALLINT);
CREATE TABLE PinMode (PinModeID INTEGER PRIMARY KEY NOT NULL, Name TEXT, Code INTEGER);
CREATE TABLE PinConnection (PinConnectID INTEGER PRIMARY KEY NOT NULL, Name TEXT, RdyBsyPin TINYINT, PinCount INTEGER, PositionPin1 INTEGER);
CREATE TABLE PinConnect (PinConnectID INTEGER NOT NULL, PinNumber INTEGER NOT NULL, PinModeID INTEGER, PRIMARY KEY (PinConnectID, PinNumber));
CREATE TABLE DCSettings (DCSettingsID INTEGER PRIMARY KEY NOT NULL, Name TEXT,
  VCC_Read DOUBLE, VCC_Verifymin DOUBLE, VCC_Verifymax DOUBLE, VCC_Program DOUBLE, VCC_Erase DOUBLE, VCC_ID DOUBLE, VCC_Protect DOUBLE, VCC_Unprotect DOUBLE, VCCIO DOUBLE,
  VHH_Read DOUBLE, VHH_Program DOUBLE, VHH_Erase DOUBLE, VHH_ID DOUBLE, VHH_Protect DOUBLE, VHH_Unprotect DOUBLE,
  VPP_Read DOUBLE, VPP_Program DOUBLE, VPP_Erase DOUBLE, VPP_ID DOUBLE, VPP_Protect DOUBLE, VPP_Unprotect DOUBLE);
CREATE TABLE Sequence (SequenceID INTEGER PRIMARY KEY NOT NULL, Name TEXT);
CREATE TABLE SeqStep (SequenceID INTEGER NOT NULL, StepID INTEGER NOT NULL, Address INTEGER, Data INTEGER, PRIMARY KEY (SequenceID, StepID));
CREATE TABLE ModeBits (ModeBitsID INTEGER PRIMARY KEY NOT NULL, Name TEXT);
CREATE TABLE ModeBit (ModeBitsID INTEGER NOT NULL, BitID INTEGER NOT NULL, Data INTEGER, PRIMARY KEY (ModeBitsID, BitID));
CREATE TABLE ChipMethod (MethodID INTEGER PRIMARY KEY NOT NULL, Name TEXT, MethodType SMALLINT, MethodByte TINYINT, WaitTime INTEGER, PageBytes INTEGER,
  SequenceID INTEGER, ModeBitsID INTEGER, DataPolling BOOLEAN, MaxPollingTime INTEGER, SeqNumberBits INTEGER);
CREATE TABLE Chip (ChipID INTEGER PRIMARY KEY NOT NULL, ManufacturerID INTEGER, TechnologyID INTEGER, NamePreToken TEXT, Name TEXT, Bytes INTEGER, StartAddress INTEGER,
  ReadSigID INTEGER, ReadChipID INTEGER, ProgramChipID INTEGER, EraseChipID INTEGER, ProtectChipID INTEGER, UnprotectChipID INTEGER, ReadChipOptionsID INTEGER,
  CommentsIntern TEXT, CommentsUser TEXT, BitsPerAddress TINYINT, UcpFirmwareFile TEXT,
  ProgramChipWithBufferByDefaultOn INTEGER NOT NULL DEFAULT 1, SetProtectionBitsByDefaultOn INTEGER NOT NULL DEFAULT 0);
CREATE TABLE ChipVariant (ChipVariantID INTEGER PRIMARY KEY NOT NULL, ChipID INTEGER, Name TEXT, PinConnectID INTEGER, DCSettingsID INTEGER, PackageID INTEGER, CurrentMax INTEGER);
CREATE TABLE ChipVariantList (ChipVariantID INTEGER NOT NULL, Name TEXT NOT NULL, PRIMARY KEY (ChipVariantID, Name));
CREATE TABLE Signature (ChipVariantID INTEGER NOT NULL, Address INTEGER NOT NULL, Data INTEGER, PRIMARY KEY (ChipVariantID, Address));
-- CodeSnippet: the code snippet a BX48 runs for a job (MethodType as in ChipMethod) on a memory of a chip.
CREATE TABLE CodeSnippet (CodeSnippetID INTEGER PRIMARY KEY NOT NULL, ChipID INTEGER NOT NULL, ChipMemoryID INTEGER NOT NULL DEFAULT 0,
  MethodType SMALLINT NOT NULL, Name TEXT, Code TEXT);
CREATE TABLE ProgSupport (ChipVariantID INTEGER NOT NULL, ProgrammerID INTEGER NOT NULL, SupportStateID INTEGER, AdapterID INTEGER, CommentsIntern TEXT, CommentsUser TEXT,
  PRIMARY KEY (ChipVariantID, ProgrammerID));

INSERT INTO Manufacturer VALUES (1, 'Atmel');
INSERT INTO Technology VALUES (1, 'Flash');
INSERT INTO Package VALUES (1, 'DIP40'), (2, 'DIP20'), (3, 'SO28');
INSERT INTO Adapter VALUES (1, 'None'), (2, 'SO28 to DIP28');
INSERT INTO SupportState VALUES (1, 'Supported', 1), (2, 'In preparation', 0), (3, 'Not supported', 0);
INSERT INTO Programmer VALUES (1, 'BX32', 32), (2, 'BX32P', 32), (3, 'BX40', 40), (4, 'BX48', 48);
INSERT INTO PinMode VALUES (1, 'GND', 0), (2, 'VCC', 1), (3, 'VPP', 2), (4, 'Data', 3), (5, 'Address', 4), (6, 'Control', 5);

-- Pin 1 top left; GND and VCC of the MCS-51 packages.
INSERT INTO PinConnection VALUES (1, 'MCS-51 DIP40', NULL, 40, 1), (2, 'MCS-51 DIP20', NULL, 20, 1), (3, 'MCS-51 SO28', NULL, 28, 1);
INSERT INTO PinConnect VALUES (1, 20, 1), (1, 40, 2), (1, 31, 3), (2, 10, 1), (2, 20, 2), (2, 1, 3);

-- Parallel programming with 12 V on EA/VPP, and serial (ISP) programming at 5 V.
INSERT INTO DCSettings VALUES (1, '5 V, 12 V programming', 5, 4.5, 5.5, 5, 5, 5, 5, 5, 5, 0, 0, 0, 0, 0, 0, 5, 12, 12, 5, 12, 12);
INSERT INTO DCSettings VALUES (2, '5 V serial programming', 5, 4.5, 5.5, 5, 5, 5, 5, 5, 5, 0, 0, 0, 0, 0, 0, 5, 5, 5, 5, 5, 5);

-- Levels of P2.6, P2.7, P3.6, P3.7 (bits 0 to 3) for the parallel programming modes.
INSERT INTO ModeBits VALUES (1, 'Read signature'), (2, 'Read code'), (3, 'Write code'), (4, 'Chip erase'), (5, 'Write lock bit 1');
INSERT INTO ModeBit VALUES (1, 0, 0), (1, 1, 0), (1, 2, 0), (1, 3, 0);
INSERT INTO ModeBit VALUES (2, 0, 0), (2, 1, 0), (2, 2, 1), (2, 3, 1);
INSERT INTO ModeBit VALUES (3, 0, 0), (3, 1, 1), (3, 2, 1), (3, 3, 1);
INSERT INTO ModeBit VALUES (4, 0, 1), (4, 1, 0), (4, 2, 0), (4, 3, 0);
INSERT INTO ModeBit VALUES (5, 0, 1), (5, 1, 1), (5, 2, 1), (5, 3, 1);

-- Serial programming instructions (4 bytes each) of the ISP-capable chips.
INSERT INTO Sequence VALUES (1, 'Programming enable'), (2, 'Read signature'), (3, 'Chip erase'), (4, 'Read lock bits');
INSERT INTO SeqStep VALUES (1, 0, 0, 172), (1, 1, 1, 83), (1, 2, 2, 0), (1, 3, 3, 105);
INSERT INTO SeqStep VALUES (2, 0, 0, 40), (2, 1, 1, 0), (2, 2, 2, 0), (2, 3, 3, 0);
INSERT INTO SeqStep VALUES (3, 0, 0, 172), (3, 1, 1, 128), (3, 2, 2, 0), (3, 3, 3, 0);
INSERT INTO SeqStep VALUES (4, 0, 0, 36), (4, 1, 1, 0), (4, 2, 2, 0), (4, 3, 3, 0);

-- MethodType: 0 read signature, 1 read, 2 program, 3 erase, 4 protect, 5 unprotect, 6 read options.
INSERT INTO ChipMethod VALUES (1, 'Read signature (parallel)', 0, 48, 0, 0, NULL, 1, 0, 0, 0);
INSERT INTO ChipMethod VALUES (2, 'Read code (parallel)', 1, 32, 0, 0, NULL, 2, 0, 0, 0);
INSERT INTO ChipMethod VALUES (3, 'Write code (parallel, 12 V)', 2, 80, 1, 1, NULL, 3, 1, 10, 0);
INSERT INTO ChipMethod VALUES (4, 'Chip erase (parallel, 12 V)', 3, 64, 10, 0, NULL, 4, 0, 0, 0);
INSERT INTO ChipMethod VALUES (5, 'Write lock bit 1 (parallel, 12 V)', 4, 69, 1, 0, NULL, 5, 0, 0, 0);
INSERT INTO ChipMethod VALUES (6, 'Read signature (serial)', 0, 48, 0, 0, 2, NULL, 0, 0, 32);
INSERT INTO ChipMethod VALUES (7, 'Read code (serial)', 1, 32, 0, 0, 1, NULL, 0, 0, 32);
INSERT INTO ChipMethod VALUES (8, 'Write code (serial, page mode)', 2, 80, 1, 256, 1, NULL, 1, 10, 32);
INSERT INTO ChipMethod VALUES (9, 'Chip erase (serial)', 3, 64, 500, 0, 3, NULL, 0, 0, 32);
INSERT INTO ChipMethod VALUES (10, 'Write lock bits (serial)', 4, 69, 1, 0, 1, NULL, 0, 0, 32);
INSERT INTO ChipMethod VALUES (11, 'Read lock bits (serial)', 6, 52, 0, 0, 4, NULL, 0, 0, 32);

-- Lock bits are cleared only by a chip erase, so the erase method also removes the protection.
INSERT INTO Chip VALUES (1, 1, 1, '', 'AT89C51', 4096, 0, 1, 2, 3, 4, 5, 4, NULL, NULL, '4 KB Flash, 128 bytes RAM, parallel programming with 12 V', 8, NULL, 1, 0);
INSERT INTO Chip VALUES (2, 1, 1, '', 'AT89C2051', 2048, 0, 1, 2, 3, 4, 5, 4, NULL, NULL, '2 KB Flash, 128 bytes RAM, 20 pins', 8, NULL, 1, 0);
INSERT INTO Chip VALUES (3, 1, 1, '', 'AT89S51', 4096, 0, 6, 7, 8, 9, 10, 9, 11, NULL, '4 KB Flash, 128 bytes RAM, in-system programmable', 8, NULL, 1, 0);
INSERT INTO Chip VALUES (4, 1, 1, '', 'AT89S52', 8192, 0, 6, 7, 8, 9, 10, 9, 11, NULL, '8 KB Flash, 256 bytes RAM, in-system programmable', 8, NULL, 1, 0);
INSERT INTO Chip VALUES (5, 1, 1, '', 'AT89C5114', 16384, 0, 6, 7, 8, 9, 10, 9, 11, NULL, '16 KB Flash, in-system programmable', 8, NULL, 1, 0);

INSERT INTO ChipVariant VALUES (1, 1, 'AT89C51-24PC', 1, 1, 1, 100);
INSERT INTO ChipVariant VALUES (2, 2, 'AT89C2051-24PU', 2, 1, 2, 100);
INSERT INTO ChipVariant VALUES (3, 3, 'AT89S51-24PU', 1, 2, 1, 100);
INSERT INTO ChipVariant VALUES (4, 4, 'AT89S52-24PU', 1, 2, 1, 100);
INSERT INTO ChipVariant VALUES (5, 5, 'AT89C5114', 3, 2, 3, 100);

INSERT INTO ChipVariantList VALUES (1, 'AT89C51'), (1, 'AT89C51-24PC'), (2, 'AT89C2051'), (3, 'AT89S51'), (4, 'AT89S52'), (5, 'AT89C5114');

-- Manufacturer code 1E hex, then the device code(s).
INSERT INTO Signature VALUES (1, 48, 30), (1, 49, 81), (1, 50, 255);
INSERT INTO Signature VALUES (2, 48, 30), (2, 49, 33);
INSERT INTO Signature VALUES (3, 0, 30), (3, 256, 81), (3, 512, 6);
INSERT INTO Signature VALUES (4, 0, 30), (4, 256, 82), (4, 512, 6);

-- A 40-pin chip needs a 40-pin socket; the SO28 chip needs its adapter.
INSERT INTO ProgSupport VALUES (1, 3, 1, 1, NULL, NULL), (1, 4, 1, 1, NULL, NULL);
INSERT INTO ProgSupport VALUES (2, 1, 1, 1, NULL, NULL), (2, 2, 1, 1, NULL, NULL), (2, 3, 1, 1, NULL, NULL), (2, 4, 1, 1, NULL, NULL);
INSERT INTO ProgSupport VALUES (3, 3, 1, 1, NULL, NULL), (3, 4, 1, 1, NULL, NULL);
INSERT INTO ProgSupport VALUES (4, 3, 1, 1, NULL, NULL), (4, 4, 1, 1, NULL, NULL);
INSERT INTO ProgSupport VALUES (5, 4, 1, 2, NULL, NULL), (5, 3, 2, 2, NULL, NULL);

-- The AT89S52's code memory read by a snippet (reads, blank checks and verifies on a BX48).
INSERT INTO CodeSnippet VALUES (1, 4, 0, 1, 'Read code (snippet)', 'Voltage[VCC] = VCC_;
AddressPins = StartAddress;
AddressICJANE = EndAddressPlus1;
do {
    ReadChip;
    Store ACC;
} while(++AddressPins != AddressICJANE);
Voltage[VCC] = 0;');

COMMIT;
