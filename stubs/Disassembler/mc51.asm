;--------------------------------------------------
; 8051 disassembly listing                
; disassembler: dis51, 8051 Intel hex disassembler
;--------------------------------------------------
